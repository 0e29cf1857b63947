' Loads a server's organizations into the structure tree under a parent node. It opens a SQL
' connection from the server and database stored in the parent's Tag, counts the organizations to
' size the progress bar, then reads them ordered by description. It merges them with the existing
' children by SID, and gives each new organization a "Sistema" area child. When a node to
' re-expand is supplied, it walks the path that node's Tag describes and calls the other Carica*
' loaders in order. Errors become a red access-denied node or a message box. The Finally block
' always restores the tree, cursor, reader and connection.
Imports LanleRix
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Forms

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Area dichiarativa "

#End Region

#Region " Gestione dati - Organizzazioni 250 "

#Region " Centro Di Lavoro "

    ''' <summary>
    ''' NodoPadre's Tag must carry NomeServer, NomeDataBase, ConfigurazioneLanleRix and
    ''' VersioneDatabase, because every created node copies them. NodoEspandi may be Nothing. When
    ''' it is set, its Tag's SIDOrganizzazione, SIDArea, SIDRoom, SIDPostazione and AnnoScaricamento
    ''' choose which branch gets loaded and expanded.
    ''' </summary>
    Private Sub CaricaOrganizzazioni250(ByRef NodoPadre As TreeNode,
                                        NodoEspandi As TreeNode)

        Dim NodoTmp0 As TreeNode
        Dim NodoTmp1 As TreeNode

        Dim NodoOrganizzazione As TreeNode
        Dim NodoSistema As TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String

        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version

        Dim IndicePosizione As Int64
        Dim IndicePosizioneFinale As Int64
        Dim OrganizzazioneAggiunta As Boolean

        Dim NodoTmp2 As TreeNode

        Dim Connessioneb2b As SqlConnection = Nothing
        Dim CommandoSql As SqlCommand
        Dim DataReader1 As SqlDataReader = Nothing

        Dim ErroreConnessione As Boolean
        Dim ErroreAccesso As Boolean
        Dim DescrizioneErrore As String
        Dim Interrogazione As String

        Dim SIDOrganizzazione As Guid
        Dim DescrizioneOrganizzazione As String
        Dim NumeroRiga As Int64
        Dim ProgressBarAbilitata As Boolean
        Dim Risposta As String

        ' These four nodes are placeholders; the Trova* lookups in the system-area branch replace
        ' them before they are read.
        Dim NodoTmpCarico As New TreeNode()
        Dim NodoTmpScarico As New TreeNode()
        Dim NodoTmpRoomIngresso As New TreeNode()
        Dim NodoTmpRoomUscita As New TreeNode()

        Dim SP As New SP(ConnectionTimeOut_internal)

        ' The parent is flagged as opened before loading starts, so the flag is set even when the
        ' connection or a query fails.
        NodoPadre.Tag.NodoAperto = True
        ' This event is paired with MostraCursoreDefault in the Finally block, so the wait cursor
        ' is reset on every exit path.
        RaiseEvent MostraCursoreClessidra()

        ' BeginUpdate sits before the Try so that EndUpdate in Finally always balances it.
        Albero.BeginUpdate()
        Try
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDatabase
        ' Access-denied nodes left by an earlier failed load are removed, so a retry does not pile
        ' them up. Real organization nodes stay so they can be matched by SID below.
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoTmp1 = NodoPadre.FirstNode
            IndicePosizioneFinale = NodoPadre.LastNode.Index
            For IndicePosizione = NodoPadre.FirstNode.Index To IndicePosizioneFinale
                ' NodoTmp1 moves to the next sibling before NodoTmp0 may be removed, so removal
                ' does not break the walk. Example: children A, X (denied), B, so the final index
                ' is 2. Pass 0 takes A and moves to X. Pass 1 takes X, moves to B and removes X.
                ' Pass 2 takes B and does not move, because 2 equals the final index.
                NodoTmp0 = NodoTmp1
                If IndicePosizione <> IndicePosizioneFinale Then
                    NodoTmp1 = NodoTmp1.NextNode
                End If

                If NodoTmp0.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                    NodoTmp0.Remove()
                End If
            Next
        End If

        ' The connection string is built only from the server and database names in the parent's
        ' Tag.
        Connessioneb2b = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessioneb2b.Open()
        Catch EX As Exception
            ' A failed Open is recorded rather than thrown. The rest of the method is skipped and
            ' the message box at the end reports DescrizioneErrore.
            ErroreConnessione = True
            DescrizioneErrore = EX.Message
        End Try

        If Not ErroreConnessione Then

            ' The progress bar is optional. Without it, the count query is skipped and
            ' ErroreAccesso is forced False so the main query still runs.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ProgressBarAbilitata = True
                ProgressBarCaricamentoDati_internal.Visible = True
                Interrogazione = "Select count(*) as NumeroRecord"
                Interrogazione &= " from Organizzazioni"

                CommandoSql = New SqlCommand(Interrogazione, Connessioneb2b)

                Try
                    DataReader1 = CommandoSql.ExecuteReader
                Catch ex As Exception
                    ErroreAccesso = True
                    DescrizioneErrore = ex.Message
                End Try

                If Not ErroreAccesso Then

                    With DataReader1
                        If .HasRows Then
                            .Read()
                            ' count(*) arrives as an Int32 and sets the bar's Maximum. The guard
                            ' inside the read loop keeps Value within this bound even if more rows
                            ' come back than were counted.
                            NumeroRiga = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRiga
                        Else
                            ' With no count row, Maximum is 0. The guard then blocks every Value
                            ' update, so the bar stays at 0.
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If

                        .Close()
                        DataReader1 = Nothing
                    End With

                Else
                    ' If the count query fails, a red access-denied node is added and the
                    ' organization query is not run. The next load removes this node in the
                    ' cleanup loop above.
                    NodoTmp0 = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoTmp0.ForeColor = Color.Red
                    NodoTmp0.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoTmp0.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    NodoTmp0.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
            Else
                ProgressBarAbilitata = False
                ErroreAccesso = False
            End If

            If Not ErroreAccesso Then

                If ProgressBarAbilitata Then
                    ' The bar restarts at 0. IndicePosizione is reused here as the row counter.
                    IndicePosizione = 0
                    ProgressBarCaricamentoDati_internal.Value = IndicePosizione
                End If

                ' Rows come sorted by description, so new organizations are appended in that
                ' order.
                Interrogazione = "Select SIDOrganizzazione, DescrizioneOrganizzazione"
                Interrogazione &= " from Organizzazioni"
                Interrogazione &= " order by DescrizioneOrganizzazione"

                CommandoSql = New SqlCommand(Interrogazione, Connessioneb2b)

                Try
                    DataReader1 = CommandoSql.ExecuteReader
                Catch ex As Exception
                    ErroreAccesso = True
                    DescrizioneErrore = ex.Message
                End Try

                If Not ErroreAccesso Then

                    With DataReader1
                        If .HasRows Then
                            ' The loop continues while Read returns True, so it runs once per
                            ' organization row.
                            While Not .Read = False
                                If ProgressBarAbilitata Then
                                    IndicePosizione += 1
                                    If IndicePosizione <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = IndicePosizione
                                End If
                                'Carica riga temporanea
                                SIDOrganizzazione = .GetGuid(0)
                                ' The description is trimmed before it becomes node text, so
                                ' padded database values show no trailing spaces.
                                DescrizioneOrganizzazione = Trim(.GetString(1))

                                'Determina se il nodo è già presente
                                NodoTmp1 = NodoPadre.FirstNode
                                ' OrganizzazioneAggiunta means "a node with this SID already
                                ' exists". Only when it stays False is a new node created.
                                OrganizzazioneAggiunta = False
                                ' With no children yet, nothing can match, so the organization
                                ' node is created at once.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoOrganizzazione = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                    NodoOrganizzazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.Organizzazione250)
                                    NodoOrganizzazione.Tag.NomeServer = NomeServer
                                    NodoOrganizzazione.Tag.NomeDataBase = NomeDataBase
                                    NodoOrganizzazione.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoOrganizzazione.Tag.VersioneDataBase = VersioneDatabase
                                    NodoOrganizzazione.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoOrganizzazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    NodoOrganizzazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                                    ' Each new organization gets exactly one child, an Area node
                                    ' labelled "Sistema". The expansion code below relies on it
                                    ' being FirstNode.
                                    NodoSistema = NodoOrganizzazione.Nodes.Add(My.Resources.Sistema)
                                    NodoSistema.Tag = New TipoNodo(TipoNodoAlberoStruttura.Area)
                                    NodoSistema.Tag.NomeServer = NomeServer
                                    NodoSistema.Tag.NomeDataBase = NomeDataBase
                                    NodoSistema.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoSistema.Tag.VersioneDataBase = VersioneDatabase
                                    NodoSistema.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    ' The Sistema node uses a closed-folder image normally and an
                                    ' open-folder image when selected.
                                    NodoSistema.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoSistema.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                Else
                                    ' IndicePosizioneFinale is reused as the counter, so this
                                    ' visits every existing child once. There is no early exit, so
                                    ' if several children share the SID, NodoOrganizzazione ends
                                    ' on the last one.
                                    For IndicePosizioneFinale = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoTmp1.Tag.SIDOrganizzazione = SIDOrganizzazione Then
                                            'Esiste già una Organizzazione con lo stesso SID, allora aggiorna solo le proprietà
                                            OrganizzazioneAggiunta = True

                                            ' A matched node only has its text updated, so its
                                            ' subtree and loaded children stay as they are. Nodes
                                            ' whose SID no longer comes back are not removed here.
                                            NodoOrganizzazione = NodoTmp1
                                            NodoOrganizzazione.Text = DescrizioneOrganizzazione
                                        End If
                                        NodoTmp1 = NodoTmp1.NextNode

                                    Next

                                    ' Same construction as the empty-parent branch: an
                                    ' Organizzazione250 node plus its Sistema Area child, both
                                    ' tagged with the parent's connection data and the SID.
                                    If Not OrganizzazioneAggiunta Then
                                        NodoOrganizzazione = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                        NodoOrganizzazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.Organizzazione250)
                                        NodoOrganizzazione.Tag.NomeServer = NomeServer
                                        NodoOrganizzazione.Tag.NomeDataBase = NomeDataBase
                                        NodoOrganizzazione.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoOrganizzazione.Tag.VersioneDataBase = VersioneDatabase
                                        NodoOrganizzazione.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoOrganizzazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                        NodoOrganizzazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                                        NodoSistema = NodoOrganizzazione.Nodes.Add(My.Resources.Sistema)
                                        NodoSistema.Tag = New TipoNodo(TipoNodoAlberoStruttura.Area)
                                        NodoSistema.Tag.NomeServer = NomeServer
                                        NodoSistema.Tag.NomeDataBase = NomeDataBase
                                        NodoSistema.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoSistema.Tag.VersioneDataBase = VersioneDatabase
                                        NodoSistema.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoSistema.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoSistema.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    End If
                                End If

                                ' The re-expansion path runs only when a target node is given and
                                ' its SIDArea is not GUID_NULLO.
                                If NodoEspandi IsNot Nothing Then
                                    ' A SIDArea other than GUID_SISTEMA is an ordinary area. Only
                                    ' the matching organization loads its system node and then its
                                    ' areas, and CaricaAree gets NodoEspandi to continue deeper.
                                    If NodoEspandi.Tag.SIDArea <> FunzioniRentador.GUID_NULLO Then

                                        If NodoEspandi.Tag.SIDArea <> FunzioniRentador.GUID_SISTEMA Then
                                            If SIDOrganizzazione = NodoEspandi.Tag.SIDOrganizzazione Then
                                                AAA_CaricaSistema(NodoOrganizzazione.FirstNode, Nothing)
                                                CaricaAree(NodoOrganizzazione, NodoEspandi)
                                            End If
                                        Else

                                            ' In the system-area branch this check and the four
                                            ' lookups run for every organization row, not just the
                                            ' matching one. The system subtree is loaded only if
                                            ' the Sistema node has no children yet.
                                            If NodoOrganizzazione.FirstNode.FirstNode Is Nothing Then
                                                AAA_CaricaSistema(NodoOrganizzazione.FirstNode, Nothing)
                                            End If

                                            ' The Trova* lookups find the load, unload, entry-room
                                            ' and exit-room nodes in the freshly loaded system
                                            ' subtree of this organization.
                                            NodoTmpCarico = FunzioniRentador.TrovaNodoCarico(NodoOrganizzazione)
                                            NodoTmpScarico = FunzioniRentador.TrovaNodoScarico(NodoOrganizzazione)
                                            NodoTmpRoomIngresso = FunzioniRentador.TrovaNodoIngresso(NodoOrganizzazione)
                                            NodoTmpRoomUscita = FunzioniRentador.TrovaNodoUscita(NodoOrganizzazione)

                                            If SIDOrganizzazione = NodoEspandi.Tag.SIDOrganizzazione Then
                                                ' The first branch takes the entry room, or the exit
                                                ' room when the station is neither the load nor the
                                                ' unload station; these load workstations under a
                                                ' room node. Every other case falls to the else
                                                ' branch, which loads hardware under the load
                                                ' station or the unload station.
                                                If (NodoEspandi.Tag.SIDRoom = FunzioniRentador.GUID_ROOM_INGRESSO) Or (NodoEspandi.Tag.SIDRoom = FunzioniRentador.GUID_ROOM_USCITA And NodoEspandi.Tag.SIDPostazione <> FunzioniRentador.GUID_POSTAZIONE_CARICO And NodoEspandi.Tag.SIDPostazione <> FunzioniRentador.GUID_POSTAZIONE_SCARICO_250) Then
                                                    If NodoEspandi.Tag.SIDRoom = FunzioniRentador.GUID_ROOM_INGRESSO Then
                                                        NodoTmp2 = NodoTmpRoomIngresso
                                                        CaricaPostazioni350(NodoTmp2, NodoEspandi)
                                                        NodoTmp2.Expand()
                                                    Else
                                                        ' Exit-room year nodes are looked up by Name, built
                                                        ' as the organization SID text, then "AU", then
                                                        ' AnnoScaricamento. If the year node is missing, the
                                                        ' exit room's years are loaded and the lookup is
                                                        ' tried once more.
                                                        Risposta = SIDOrganizzazione.ToString & "AU" & NodoEspandi.Tag.AnnoScaricamento
                                                        NodoTmp2 = NodoTmpRoomUscita.Nodes(Risposta)
                                                        If NodoTmp2 Is Nothing Then
                                                            CaricaAnniRoomUscita(NodoTmpRoomUscita, Nothing)
                                                            NodoTmp2 = NodoTmpRoomUscita.Nodes(Risposta)
                                                        End If
                                                        CaricaPostazioni350(NodoTmp2, NodoEspandi)
                                                        NodoTmp2.Expand()
                                                    End If
                                                Else
                                                    ' The load station holds hardware directly. Any
                                                    ' other station here is treated as the unload
                                                    ' station, whose hardware sits under a year node.
                                                    If NodoEspandi.Tag.SIDPostazione = FunzioniRentador.GUID_POSTAZIONE_CARICO Then
                                                        NodoTmp2 = NodoTmpCarico
                                                        CaricaHardware(NodoTmp2, NodoEspandi)
                                                        NodoTmp2.Expand()
                                                    Else
                                                        ' Unload-station year nodes use the same Name scheme
                                                        ' with "AS" in place of "AU", and the years are
                                                        ' loaded on a miss just as for the exit room.
                                                        Risposta = SIDOrganizzazione.ToString & "AS" & NodoEspandi.Tag.AnnoScaricamento
                                                        NodoTmp2 = NodoTmpScarico.Nodes(Risposta)
                                                        If NodoTmp2 Is Nothing Then
                                                            CaricaAnniPostazioneScarico(NodoTmpScarico, Nothing)
                                                            NodoTmp2 = NodoTmpScarico.Nodes(Risposta)
                                                        End If
                                                        CaricaHardware(NodoTmp2, NodoEspandi)
                                                        NodoTmp2.Expand()
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                            End While
                        End If
                        ' The reader is closed and cleared so the Finally block does not close it
                        ' a second time.
                        .Close()
                        DataReader1 = Nothing
                    End With
                Else
                    ' A failed organization query gets the same red access-denied marker as a
                    ' failed count query.
                    NodoTmp0 = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoTmp0.ForeColor = Color.Red
                    NodoTmp0.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoTmp0.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    NodoTmp0.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If

            End If
        Else
            ' Only a connection failure reaches this message box. Query failures show up as the
            ' red node in the tree instead.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
            ' Cleanup runs on every path, including exceptions thrown by the Carica* calls. It
            ' closes whatever reader and connection are still open, hides the progress bar if it
            ' was shown, and ends the tree update.
            If DataReader1 IsNot Nothing Then DataReader1.Close()
            If Connessioneb2b IsNot Nothing Then Connessioneb2b.Close()

            If ProgressBarAbilitata Then ProgressBarCaricamentoDati_internal.Visible = False

            Albero.EndUpdate()
            RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

#End Region


#End Region


End Class
