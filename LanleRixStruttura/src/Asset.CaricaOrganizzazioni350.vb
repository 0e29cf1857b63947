' Fills one tree node with the organizations stored in a database, one child per row of the
' Organizzazioni table, and can then drill down to a target node. The parent node's Tag supplies
' the server, database, configuration and version, and every node created here copies them.
' Leftover placeholder nodes are removed first. The connection is then opened, an optional count
' query sizes the progress bar, and the rows are read in description order. Each row either
' updates the child that has the same organization SID or adds a new child with a "Sistema" child
' of its own. When a target node is given, its Tag SIDs decide which of AAA_CaricaSistema,
' CaricaAree, CaricaPostazioni350 or CaricaHardware load the path down to it.
Imports System.Data.SqlClient

Partial Public Class Asset
    Inherits UserControl

#Region " Variabili private "

#End Region


#Region " Metodi Procedure e Funzioni "


    ''' <summary>
    ''' Estrae e carica le organizzazioni dal database
    ''' </summary>
    ''' <param name="NodoPadre">E'il nodo padre tipo delle Organizzazioni sotto il quale vengono aggiunte le organizzazioni</param>
    ''' <param name="NodoEspandi">Indica il gruppo di servizio o l'hardware da espandere</param>
    ''' <remarks></remarks>

    Private Sub CaricaOrganizzazioni350(ByRef NodoPadre As TreeNode, _
        ByVal NodoEspandi As TreeNode)

        Dim NodoNuovo_ As TreeNode
        Dim NodoGruppoDiServizio_ As TreeNode
        Dim NodoScaricoCercato_ As TreeNode
        Dim Organizzazione350_ As String
        Dim DataBaseOrganizzazione350_ As String
        ' The configuration and the database version are read once from the parent Tag and copied
        ' into the Tag of every organization node and "Sistema" node created below.
        Dim ConfigurazioneLanleRix_ As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDatabase_ As System.Version
        ' Has two uses: the index of the cleanup loop, then the row counter that drives the
        ' progress bar value.
        Dim ConteggiTreeNode_ As Long
        Dim UltimoIndice_ As Long
        ' Set to True when the search finds a child whose SIDOrganizzazione equals the current
        ' row's id; it is reset for every row.
        Dim PrimoNodoStruttura_ As Boolean
        Dim NodoScaricoEsaminato_ As TreeNode
        ' Starts as Nothing so the Finally block can tell whether a connection object was ever
        ' created before it closes it.
        Dim Connessione_ As SqlConnection = Nothing
        Dim Comando_ As SqlCommand
        Dim Reader_ As SqlDataReader = Nothing
        ' One flag is shared by the open, count and select steps. Once any of them fails, the
        ' later steps are skipped and the failure is shown.
        Dim ErroreConnessione_ As Boolean
        Dim ErroreConnessioneMessaggio_ As String
        Dim Sql_ As String
        Dim IdOrganizzazione_ As Guid
        Dim NomeOrganizzazione_ As String
        Dim NomeServer_ As String
        Dim ServerLanleRix_ As String
        Dim NumeroRecord_ As Long
        Dim ProgressBarLanleRixAttiva_ As Boolean
        Dim ChiaveAnno_ As String
        Dim NodoCarico_ As New TreeNode
        Dim NodoSCarico_ As New TreeNode
        Dim NodoIngresso_ As New TreeNode
        Dim NodoUscita_ As New TreeNode
        ' Only used to build the connection string, with the control's connection timeout.
        Dim SP_ As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)


        ' Set before any database work, so the parent is marked open even when the connection then
        ' fails.
        NodoPadre.Tag.NodoAperto = True

        ' Paired with the MostraCursoreDefault event raised in the Finally block.
        RaiseEvent MostraCursoreClessidra()

        ' Suspends tree redrawing while many nodes are added. The matching EndUpdate is in the
        ' Finally block, so the tree repaints even if loading throws.
        Albero.BeginUpdate()

        ' The parent Tag is late-bound, so these properties are resolved at run time and must
        ' exist on the object stored there.
        Organizzazione350_ = NodoPadre.Tag.NomeServer
        DataBaseOrganizzazione350_ = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix_ = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase_ = NodoPadre.Tag.VersioneDatabase

        ' Rimuovo gli eventuali nodi di tipo TipoNodoAlberoStruttura.CaricamentoDati (1)
        If NodoPadre.FirstNode IsNot Nothing Then
            ' The next sibling is captured before the current node can be removed, and the loop
            ' bounds are fixed at the start. Example: children A (placeholder) and B at indexes
            ' 0..1. A is taken and B is captured, then A is removed. At count 1 B is examined and
            ' the walk does not advance.
            NodoScaricoEsaminato_ = NodoPadre.FirstNode
            UltimoIndice_ = NodoPadre.LastNode.Index
            For ConteggiTreeNode_ = NodoPadre.FirstNode.Index To UltimoIndice_
                NodoNuovo_ = NodoScaricoEsaminato_
                ' On the last iteration there is no next sibling to move to, so the pointer is
                ' left where it is.
                If ConteggiTreeNode_ <> UltimoIndice_ Then
                    NodoScaricoEsaminato_ = NodoScaricoEsaminato_.NextNode
                End If
                If NodoNuovo_.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.CaricamentoDati Then
                    ' Placeholders include the red access-denied nodes added below, so repeated
                    ' calls do not pile them up under the parent.
                    NodoNuovo_.Remove()
                End If
            Next
        End If

        ' The outer Try exists for its Finally, which always releases the reader and the
        ' connection and restores the tree and the cursor.
        Try
        Connessione_ = New SqlClient.SqlConnection _
            (SP_.StringaConnessione(Organizzazione350_, DataBaseOrganizzazione350_))

        ' A failed open is not rethrown. The message is kept for the MsgBox shown in the Else
        ' branch at the end.
        Try
            Connessione_.Open()
        Catch Errore_ As Exception
            ErroreConnessione_ = True
            ErroreConnessioneMessaggio_ = Errore_.Message
        End Try

        If Not ErroreConnessione_ Then


            ' The progress bar is optional. Without it the count query is skipped entirely and no
            ' progress is shown.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ' Verifico il numero dei record
                ProgressBarLanleRixAttiva_ = True
                ProgressBarCaricamentoDati_internal.Visible = True
                Sql_ = "Select count(*) as NumeroRecord"
                Sql_ += " from Organizzazioni"
                Comando_ = New SqlClient.SqlCommand(Sql_, Connessione_)


                Try
                    Reader_ = Comando_.ExecuteReader
                Catch Errore_ As Exception
                    ErroreConnessione_ = True
                    ErroreConnessioneMessaggio_ = Errore_.Message
                End Try

                If Not ErroreConnessione_ Then

                    With Reader_
                        If .HasRows Then
                            .Read()
                            ' count(*) returns an int, hence GetInt32. Example: with 3
                            ' organizations, Maximum becomes 3 and the loop below moves Value
                            ' through 1, 2, 3.
                            NumeroRecord_ = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = CInt(NumeroRecord_)
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If

                        ' The reader must be closed before the same connection runs the next
                        ' command, because a SqlConnection allows only one open reader by default.
                        .Close()
                    End With
                Else
                    ' A failed count is shown as a red access-denied node of type CaricamentoDati
                    ' instead of a message box. The error flag stays set, so the organization
                    ' query below is skipped, and the next call removes this node in the cleanup
                    ' loop.
                    NodoNuovo_ = _
                    NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                    NodoNuovo_.ForeColor = System.Drawing.Color.Red
                    NodoNuovo_.Tag = _
                        New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.CaricamentoDati)
                    NodoNuovo_.ImageIndex = _
                        Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    NodoNuovo_.SelectedImageIndex = _
                        Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
            Else
                ProgressBarLanleRixAttiva_ = False
                ErroreConnessione_ = False
            End If


            If Not ErroreConnessione_ Then


                ' The bar is reset to 0 before the rows are read, so a reload starts from empty.
                If ProgressBarLanleRixAttiva_ Then
                    ConteggiTreeNode_ = 0
                    ProgressBarCaricamentoDati_internal.Value = CInt(ConteggiTreeNode_)
                End If

                ' @@servername returns the name of the SQL Server instance answering the query, so
                ' every row carries it for comparison with HomeServer. New nodes are appended in
                ' description order; existing nodes keep their position.
                Sql_ = "Select SIDOrganizzazione, DescrizioneOrganizzazione, HomeServer, @@servername"
                Sql_ += " from Organizzazioni"
                Sql_ += " order by DescrizioneOrganizzazione"


                Comando_ = New SqlClient.SqlCommand(Sql_, Connessione_)


                Try
                    Reader_ = Comando_.ExecuteReader
                Catch Errore_ As Exception
                    ErroreConnessione_ = True
                    ErroreConnessioneMessaggio_ = Errore_.Message
                End Try

                If Not ErroreConnessione_ Then

                    With Reader_

                        If .HasRows Then

                            While .Read

                                If ProgressBarLanleRixAttiva_ Then
                                    ConteggiTreeNode_ += 1
                                    ' Setting Value above Maximum throws, so rows beyond the
                                    ' earlier count leave the bar full. Example: if Maximum is 3
                                    ' and a fourth row appears, Value stays 3.
                                    If ConteggiTreeNode_ <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = CInt(ConteggiTreeNode_)
                                    End If
                                End If

                                ' Column indexes follow the select list. GetGuid and GetString
                                ' throw on NULL, so these columns are expected to hold values.
                                IdOrganizzazione_ = .GetGuid(0)
                                NomeOrganizzazione_ = .GetString(1).Trim
                                ' Both names are trimmed and upper-cased, so "srv01 " and "SRV01"
                                ' compare equal.
                                NomeServer_ = .GetString(2).Trim.ToUpper
                                ServerLanleRix_ = .GetString(3).Trim.ToUpper

                                ' An organization is read-only when its HomeServer is not empty
                                ' and differs from the answering server. Example: HomeServer "B"
                                ' on server "A" gets the suffix; an empty HomeServer is treated as
                                ' local.
                                If NomeServer_ <> ServerLanleRix_ And NomeServer_ <> "" Then
                                    ' Organizzazione di un altro server: sola lettura
                                    NomeOrganizzazione_ = NomeOrganizzazione_ + " (" + My.Resources.Sola_lettura.ToLower + ")"
                                End If

                                ' Cerco se l'organizzazione è già presente sotto il nodo padre
                                NodoScaricoEsaminato_ = NodoPadre.FirstNode
                                PrimoNodoStruttura_ = False
                                ' With no children there is nothing to search, so the node is
                                ' added directly. This block repeats the insert branch further
                                ' down.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoNuovo_ = NodoPadre.Nodes.Add(NomeOrganizzazione_)
                                    NodoNuovo_.Tag = _
                                        New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Organizzazione)
                                    ' The new node carries the same connection parameters as the
                                    ' parent, plus its own organization SID.
                                    NodoNuovo_.Tag.NomeServer = Organizzazione350_
                                    NodoNuovo_.Tag.NomeDataBase = DataBaseOrganizzazione350_
                                    NodoNuovo_.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix_
                                    NodoNuovo_.Tag.VersioneDataBase = VersioneDatabase_
                                    NodoNuovo_.Tag.SIDOrganizzazione = IdOrganizzazione_

                                    ' Organizzazioni solo in lettura
                                    If NomeServer_ <> ServerLanleRix_ And NomeServer_ <> "" Then
                                        NodoNuovo_.ImageIndex = _
                                            Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_SOLA_LETTURA)
                                        NodoNuovo_.SelectedImageIndex = _
                                            Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_SOLA_LETTURA)
                                    Else
                                        ' Organizzazioni in lettura/scrittura
                                        NodoNuovo_.ImageIndex = _
                                            Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                        NodoNuovo_.SelectedImageIndex = _
                                            Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    End If

                                    ' The "Sistema" node is the first child of every organization
                                    ' node created here. The expansion code below relies on
                                    ' NodoNuovo_.FirstNode being this node.
                                    NodoGruppoDiServizio_ = NodoNuovo_.Nodes.Add(My.Resources.Sistema)
                                    ' Imposto le proprietà del nodo aggiunto di TIPO "Sistema"
                                    NodoGruppoDiServizio_.Tag = _
                                        New TipoNodo _
                                        (LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Sistema)
                                    ' Definizione dei parametri di partenza
                                    NodoGruppoDiServizio_.Tag.NomeServer = Organizzazione350_
                                    NodoGruppoDiServizio_.Tag.NomeDataBase = DataBaseOrganizzazione350_
                                    NodoGruppoDiServizio_.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix_
                                    NodoGruppoDiServizio_.Tag.VersioneDataBase = VersioneDatabase_
                                    NodoGruppoDiServizio_.Tag.SIDOrganizzazione = IdOrganizzazione_
                                    ' Parametri di visualizzazione dell'icona
                                    NodoGruppoDiServizio_.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    ' The closed folder icon shows normally and the open folder
                                    ' icon shows when the node is selected.
                                    NodoGruppoDiServizio_.SelectedImageIndex = _
                                        Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                Else

                                    ' Walks every child by NextNode, including nodes added earlier
                                    ' in this same read. The loop does not stop at a match, so if
                                    ' two children share the SID, the later one becomes
                                    ' NodoNuovo_.
                                    For IndiceRicerca_ As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Se il nodo ha l'id dell'organizzazione ne aggiorno il testo
                                        If CType(NodoScaricoEsaminato_.Tag.SIDOrganizzazione, Guid) = IdOrganizzazione_ Then
                                            PrimoNodoStruttura_ = True
                                            NodoNuovo_ = NodoScaricoEsaminato_
                                            ' Only the text is refreshed, so a renamed
                                            ' organization or a change in read-only status shows.
                                            ' The icon and the existing children are left as they
                                            ' are.
                                            NodoNuovo_.Text = NomeOrganizzazione_
                                        End If
                                        ' Passo al successivo
                                        NodoScaricoEsaminato_ = NodoScaricoEsaminato_.NextNode
                                    Next IndiceRicerca_

                                    ' Se la ricerca determina che non c'è lo inserisco
                                    If Not PrimoNodoStruttura_ Then
                                        ' When no child matched, the same node plus its "Sistema"
                                        ' child is built as in the empty-parent branch, appended
                                        ' after the existing children.
                                        NodoNuovo_ = _
                                            NodoPadre.Nodes.Add(NomeOrganizzazione_)
                                        NodoNuovo_.Tag = _
                                            New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Organizzazione)
                                        NodoNuovo_.Tag.NomeServer = Organizzazione350_
                                        NodoNuovo_.Tag.NomeDataBase = DataBaseOrganizzazione350_
                                        NodoNuovo_.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix_
                                        NodoNuovo_.Tag.VersioneDataBase = VersioneDatabase_
                                        NodoNuovo_.Tag.SIDOrganizzazione = IdOrganizzazione_

                                        ' Organizzazioni solo in lettura
                                        If NomeServer_ <> ServerLanleRix_ And NomeServer_ <> "" Then
                                            NodoNuovo_.ImageIndex = _
                                                Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_SOLA_LETTURA)
                                            NodoNuovo_.SelectedImageIndex = _
                                                Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_SOLA_LETTURA)
                                        Else
                                            ' Organizzazioni in lettura/scrittura
                                            NodoNuovo_.ImageIndex = _
                                                Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                            NodoNuovo_.SelectedImageIndex = _
                                                Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                        End If

                                        NodoGruppoDiServizio_ = NodoNuovo_.Nodes.Add(My.Resources.Sistema)
                                        ' Imposto le proprietà del nodo aggiunto di TIPO "Sistema"
                                        NodoGruppoDiServizio_.Tag = New _
                                            TipoNodo _
                                            (LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Sistema)
                                        ' Definizione dei parametri di partenza
                                        NodoGruppoDiServizio_.Tag.NomeServer = Organizzazione350_
                                        NodoGruppoDiServizio_.Tag.NomeDataBase = DataBaseOrganizzazione350_
                                        NodoGruppoDiServizio_.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix_
                                        NodoGruppoDiServizio_.Tag.VersioneDataBase = VersioneDatabase_
                                        NodoGruppoDiServizio_.Tag.SIDOrganizzazione = IdOrganizzazione_
                                        ' Parametri di visualizzazione dell'icona
                                        NodoGruppoDiServizio_.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoGruppoDiServizio_.SelectedImageIndex = _
                                            Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    End If
                                End If


                                ' Definizione eventuale del nodo da espandere
                                If NodoEspandi IsNot Nothing Then

                                    ' The first non-null SID on the target Tag decides the case,
                                    ' checked in the order service group, supplier, contract,
                                    ' area. The first three cases hand the target to
                                    ' AAA_CaricaSistema through the "Sistema" node.
                                    If CType(NodoEspandi.Tag.SIDGruppoDiServizi, Guid) <> FunzioniRentador.GUID_NULLO Then
                                        ' Primo caso: elemento dentro un gruppo di servizio
                                        AAA_CaricaSistema(NodoNuovo_.FirstNode, NodoEspandi)
                                    ElseIf CType(NodoEspandi.Tag.SIDFornitore, Guid) <> FunzioniRentador.GUID_NULLO Then
                                        ' Secondo caso: elemento dentro un fornitore
                                        AAA_CaricaSistema(NodoNuovo_.FirstNode, NodoEspandi)
                                    ElseIf CType(NodoEspandi.Tag.SIDContratto, Guid) <> FunzioniRentador.GUID_NULLO Then
                                        ' Terzo caso: elemento dentro un contratto
                                        AAA_CaricaSistema(NodoNuovo_.FirstNode, NodoEspandi)
                                    ElseIf CType(NodoEspandi.Tag.SIDArea, Guid) <> FunzioniRentador.GUID_NULLO Then
                                        ' For an area other than the system area, only the
                                        ' organization that matches the target is loaded.
                                        ' "Sistema" is loaded first without the target, then the
                                        ' areas with it.
                                        If CType(NodoEspandi.Tag.SIDArea, Guid) <> FunzioniRentador.GUID_SISTEMA Then
                                            If IdOrganizzazione_ = CType(NodoEspandi.Tag.SIDOrganizzazione, Guid) Then
                                                AAA_CaricaSistema(NodoNuovo_.FirstNode, Nothing)
                                                CaricaAree(NodoNuovo_, NodoEspandi)
                                            End If

                                        Else

                                            ' "Sistema" is loaded only when it has no children
                                            ' yet, because the Trova functions below search inside
                                            ' the organization node.
                                            If NodoNuovo_.FirstNode.FirstNode Is Nothing Then
                                                AAA_CaricaSistema(NodoNuovo_.FirstNode, Nothing)
                                            End If

                                            ' Nodi della postazione di carico, di scarico e delle room di ingresso e uscita
                                            NodoCarico_ = _
                                                CType(FunzioniRentador.TrovaNodoCarico(NodoNuovo_), System.Windows.Forms.TreeNode)

                                            NodoSCarico_ = _
                                                CType(FunzioniRentador.TrovaNodoScarico(NodoNuovo_), System.Windows.Forms.TreeNode)

                                            NodoIngresso_ = _
                                                CType(FunzioniRentador.TrovaNodoIngresso(NodoNuovo_), System.Windows.Forms.TreeNode)

                                            NodoUscita_ = _
                                                CType(FunzioniRentador.TrovaNodoUscita(NodoNuovo_), System.Windows.Forms.TreeNode)

                                            ' Only the organization that owns the target gets the
                                            ' room or postazione expansion.
                                            If IdOrganizzazione_ = CType(NodoEspandi.Tag.SIDOrganizzazione, Guid) Then

                                                ' In VB And binds tighter than Or, so this reads
                                                ' Ingresso Or (Uscita And not Carico And not Scarico
                                                ' 250), and every operand is evaluated. Example:
                                                ' room Ingresso with postazione Carico is true, so
                                                ' the ingress branch runs; room Uscita with
                                                ' postazione Carico is false, so the Else branch
                                                ' runs.
                                                If CType(NodoEspandi.Tag.SIDRoom, Guid) = FunzioniRentador.GUID_ROOM_INGRESSO Or _
                                                   CType(NodoEspandi.Tag.SIDRoom, Guid) = FunzioniRentador.GUID_ROOM_USCITA And _
                                                   CType(NodoEspandi.Tag.SIDPostazione, Guid) <> FunzioniRentador.GUID_POSTAZIONE_CARICO And _
                                                   CType(NodoEspandi.Tag.SIDPostazione, Guid) <> FunzioniRentador.GUID_POSTAZIONE_SCARICO_250 Then

                                                    ' The entry room needs no year level: its postazioni
                                                    ' are loaded directly under the entry node, with the
                                                    ' target.
                                                    If CType(NodoEspandi.Tag.SIDRoom, Guid) = FunzioniRentador.GUID_ROOM_INGRESSO Then
                                                        ' Room di ingresso
                                                        NodoScaricoCercato_ = NodoIngresso_
                                                        CaricaPostazioni350(NodoScaricoCercato_, NodoEspandi)
                                                        NodoScaricoCercato_.Expand()
                                                    Else
                                                        ' Room di uscita: cerco l'anno di scaricamento
                                                        ChiaveAnno_ = IdOrganizzazione_.ToString + "AU" & NodoEspandi.Tag.AnnoScaricamento

                                                        ' The key is the organization guid string, then
                                                        ' "AU", then the target's AnnoScaricamento.
                                                        ' Nodes.Item with a string key returns Nothing when
                                                        ' no child has that key.
                                                        NodoScaricoCercato_ = NodoUscita_.Nodes.Item(ChiaveAnno_)

                                                        ' If the year nodes are not loaded yet, they are
                                                        ' loaded and the lookup is repeated once.
                                                        If NodoScaricoCercato_ Is Nothing Then
                                                            CaricaAnniRoomUscita(NodoUscita_, Nothing)
                                                            NodoScaricoCercato_ = NodoUscita_.Nodes.Item(ChiaveAnno_)
                                                        End If

                                                        ' The postazioni of the chosen year are loaded with
                                                        ' the target, and the year node is expanded.
                                                        CaricaPostazioni350(NodoScaricoCercato_, NodoEspandi)
                                                        NodoScaricoCercato_.Expand()
                                                    End If
                                                Else

                                                    ' The load postazione is checked before the room, so
                                                    ' a target with room Uscita and postazione Carico
                                                    ' ends up here.
                                                    If CType(NodoEspandi.Tag.SIDPostazione, Guid) = FunzioniRentador.GUID_POSTAZIONE_CARICO Then
                                                        ' Carico Postazioni Hardware
                                                        NodoScaricoCercato_ = NodoCarico_
                                                        CaricaHardware(NodoScaricoCercato_, NodoEspandi)
                                                        NodoScaricoCercato_.Expand()
                                                    ElseIf CType(NodoEspandi.Tag.SIDRoom, Guid) <> FunzioniRentador.GUID_ROOM_INGRESSO And _
                                                           CType(NodoEspandi.Tag.SIDRoom, Guid) <> FunzioniRentador.GUID_ROOM_USCITA Then
                                                        ' Postazione di scarico: cerco l'anno di scaricamento
                                                        ChiaveAnno_ = IdOrganizzazione_.ToString + "AS" & NodoEspandi.Tag.AnnoScaricamento
                                                        ' The year node is looked up under the unload node
                                                        ' with the same key scheme as the exit room, but
                                                        ' with "AS".
                                                        NodoScaricoCercato_ = NodoSCarico_.Nodes.Item(ChiaveAnno_)

                                                        If NodoScaricoCercato_ Is Nothing Then
                                                            ' Missing year nodes are loaded once, then looked up
                                                            ' again before the hardware is loaded into them.
                                                            CaricaAnniPostazioneScarico(NodoSCarico_, Nothing)
                                                            NodoScaricoCercato_ = NodoSCarico_.Nodes.Item(ChiaveAnno_)
                                                        End If

                                                        CaricaHardware(NodoScaricoCercato_, NodoEspandi)
                                                        NodoScaricoCercato_.Expand()
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                            End While

                        End If  ' Se nella lettura ci sono righe

                        ' The reader is closed here on the normal path. The Finally block checks
                        ' IsClosed so it does not close it twice.
                        .Close()

                    End With

                Else
                    ' A failed select is shown as the same red CaricamentoDati placeholder as a
                    ' failed count, so the next call removes it.
                    NodoNuovo_ = _
                    NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                    NodoNuovo_.ForeColor = System.Drawing.Color.Red
                    NodoNuovo_.Tag = _
                        New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.CaricamentoDati)
                    NodoNuovo_.ImageIndex = _
                        Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    NodoNuovo_.SelectedImageIndex = _
                        Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If

            End If

        Else
            ' Visualizzo l'errore di connessione
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + ErroreConnessioneMessaggio_, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If    ' Controllo dell'apertura della connessione

        Finally
            ' Runs on every path, including exceptions thrown while nodes are built, so the reader
            ' and the connection are always closed.
            If Reader_ IsNot Nothing AndAlso Not Reader_.IsClosed Then
                Reader_.Close()
            End If
            If Connessione_ IsNot Nothing Then
                Connessione_.Close()
            End If

        ' The bar is hidden only if this call showed it.
        If ProgressBarLanleRixAttiva_ Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Matches the BeginUpdate at the start, so the tree repaints with all the changes made
        ' above.
        Albero.EndUpdate()

        ' Restores the cursor that MostraCursoreClessidra changed at the start.
        RaiseEvent MostraCursoreDefault()

        End Try

    End Sub


#End Region


End Class
