' Builds the region level of the Albero TreeView from the QueryRentadorRegioni view and hangs
' organizations under each region. CaricaRegioni is the full reload: it marks the parent open,
' removes placeholder children, counts rows for the progress bar when one exists, reads every
' region and merges it into the existing children by SIDRegione. For each region it then calls
' CaricaRegioniPrimaOrganizzazione, which adds at most one organization child.
' CaricaRegioniPrimoValore does the same merge for the first region row only. Every method reads
' server, database, configuration and version from the parent node's Tag and copies them into each
' child's Tag, so a child node carries what the next level needs to open its own connection.
Imports System.Data.SqlClient
Imports LanleRix.Forms
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures


Partial Public Class Asset
    Inherits UserControl

    '============================================================
#Region "Parte di gestione di variabili Private"
    '============================================================

#End Region
    '============================================================


    '============================================================
#Region "Parte di gestione di variabili Public"
    '============================================================

    ' -----------------------------------------------------------
    ' Inizializzazione di : Albero
    ' -----------------------------------------------------------

#End Region
    '============================================================


    '============================================================
#Region "Parte di gestione di procedure Private"
    '============================================================

    ' -----------------------------------------------------------
    ' Carica le regioni proprie del primo valore
    ' -----------------------------------------------------------
    Private Sub CaricaRegioniPrimoValore(ByRef NodoPadre As TreeNode)

        ' Reads the region view ordered by DescrizioneRegione but uses only its first row, so each
        ' call adds or renames at most one child of NodoPadre.
        Dim NodoFiglio As New TreeNode
        Dim NomeSrv As String
        Dim NomeDb As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim Versione As Version
        Dim N As Integer
        Dim AnalogoEsiste As Boolean
        Dim NodoCorrente As TreeNode
        Dim ObjCon As SqlConnection
        Dim ObjCmd As SqlCommand
        Dim ObjRd As SqlDataReader = Nothing
        Dim Errore_Connessione As Boolean
        Dim Errore_Lettura As Boolean
        Dim Errore_Descrizione As String
        Dim SQL As String
        Dim SIDRegione As Guid
        Dim DescRegione As String
        ' MySP is used only to build the connection string from the server and database names
        ' taken from the parent node.
        Dim MySP As New SP(ConnectionTimeOut_internal)

        ' Recupera l'informazione
        NomeSrv = NodoPadre.Tag.NomeServer
        ' Tag is accessed late-bound, so the parent's Tag must expose NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix and VersioneDataBase, or these lines throw before any connection
        ' is made.
        NomeDb = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Versione = NodoPadre.Tag.VersioneDataBase

        ' Connessione al database
        ObjCon = New SqlConnection(MySP.StringaConnessione(NomeSrv, NomeDb))
        ' The outer Try has no Catch and exists for its Finally, which closes the reader and the
        ' connection on every path out of the method.
        Try
        ' A failed Open is recorded instead of thrown, so control reaches the message box branch
        ' at the end with the exception's text.
        Try
            ObjCon.Open()
        Catch ex As Exception
            Errore_Connessione = True
            Errore_Descrizione = ex.Message
        End Try

        If Not Errore_Connessione Then

            ' Determina il parametro in input alla fase di ricerca
            SQL = "Select SIDRegione, DescrizioneRegione"
            SQL = SQL + " from QueryRentadorRegioni"
            SQL = SQL + " order by DescrizioneRegione"
            ObjCmd = New SqlCommand(SQL, ObjCon)
            Try
                ' An exception while executing the query sets Errore_Lettura; the user then sees a
                ' red placeholder node in the tree instead of a message box.
                ObjRd = ObjCmd.ExecuteReader
            Catch ex As Exception
                Errore_Lettura = True
                Errore_Descrizione = ex.Message
            End Try

            If Not Errore_Lettura Then

                ' Lettura dei valori da inserire come sottonodi
                With ObjRd
                    If .HasRows Then
                        ' A single Read is done: HasRows guarantees one row exists, and that row
                        ' is the region that sorts first by description; any further rows are left
                        ' unread.
                        .Read()

                        ' Recupera SIDRegione e DescRegione
                        SIDRegione = .GetGuid(0)
                        ' GetGuid and GetString throw if the column holds NULL; Trim drops
                        ' surrounding blanks so the node text does not carry padding from the
                        ' database.
                        DescRegione = Trim(.GetString(1))

                        ' Aggiunge l'elemento al TreeView
                        NodoCorrente = NodoPadre.FirstNode
                        AnalogoEsiste = False
                        ' With no children there is nothing to merge against, so the region is
                        ' added directly with a Tag of type Regione.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoFiglio = NodoPadre.Nodes.Add(DescRegione)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Regione)
                            NodoFiglio.Tag.NomeServer = NomeSrv
                            NodoFiglio.Tag.NomeDataBase = NomeDb
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDataBase = Versione
                            NodoFiglio.Tag.SIDRegione = SIDRegione
                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_REGIONE)
                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_REGIONE)
                        Else
                            ' The index range only sets how many times the loop runs; NodoCorrente
                            ' walks the children through NextNode. Example: children A (SID x) and
                            ' B (SID y) and a row with SID y and text "B2": B is renamed "B2" and
                            ' no node is added. There is no Exit For, so every child is checked.
                            For N = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Both Guids are compared through their ToString forms, which
                                ' match only when the two values are equal.
                                If NodoCorrente.Tag.SIDRegione.ToString = SIDRegione.ToString Then
                                    AnalogoEsiste = True
                                    NodoFiglio = NodoCorrente
                                    NodoFiglio.Text = DescRegione
                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next
                            ' A region whose SID matches no child is appended with Nodes.Add after
                            ' the existing children and gets the same Tag data as in the empty
                            ' case.
                            If Not AnalogoEsiste Then
                                NodoFiglio = NodoPadre.Nodes.Add(DescRegione)
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Regione)
                                NodoFiglio.Tag.NomeServer = NomeSrv
                                NodoFiglio.Tag.NomeDataBase = NomeDb
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFiglio.Tag.VersioneDataBase = Versione
                                NodoFiglio.Tag.SIDRegione = SIDRegione
                                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_REGIONE)
                                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_REGIONE)
                            End If
                        End If

                    End If

                    ' Chiusura del data reader
                    .Close()

                End With

            Else
                ' The placeholder's Tag has type Placeholder and no server data; CaricaRegioni
                ' removes such children before it reloads the level.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = Color.Red
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Placeholder)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_REGIONE_VIETATA)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_REGIONE_VIETATA)
            End If

        Else
            ' On a connection failure the tree is left unchanged and the server's message is shown
            ' to the user.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + Errore_Descrizione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' ObjRd is still Nothing when Open or ExecuteReader failed; otherwise the reader is
            ' closed again here even though the With block has already closed it.
            If Not ObjRd Is Nothing Then ObjRd.Close()
            ObjCon.Close()
        End Try

    End Sub

    ' -----------------------------------------------------------
    ' Carica le regioni proprie di in dato nodo
    ' -----------------------------------------------------------
    Private Sub CaricaRegioni(ByRef NodoPadre As TreeNode)

        ' Full reload of the regions under NodoPadre: it keeps existing region nodes, updates
        ' their text by SID, appends new ones and loads one organization under each region.
        Dim NodoFiglio As New TreeNode
        Dim K As Long
        Dim J As Long
        Dim AnalogoEsiste As Boolean
        Dim NodoCorrente As TreeNode
        Dim ObjCon As SqlConnection
        Dim ObjCmd As SqlCommand
        Dim ObjRd As SqlDataReader = Nothing
        Dim Errore_Connessione As Boolean
        Dim Errore_Lettura As Boolean
        Dim Errore_Descrizione As String
        Dim SQL As String
        Dim SIDRegione As Guid
        Dim DescRegione As String
        Dim NumeroRecord As Long
        Dim ElaborazioneAttiva As Boolean
        Dim NomeSrv As String
        Dim NomeDb As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim Versione As Version
        Dim MySP As New SP(ConnectionTimeOut_internal)

        ' Imposta il nodo corrente come aperto
        NodoPadre.Tag.NodoAperto = True

        ' Evento di attivazione del cursore a clessidra
        RaiseEvent MostraCursoreClessidra()
        ' BeginUpdate suspends repainting until the EndUpdate in the Finally block; the hourglass
        ' event raised above is likewise paired with the default-cursor event there.
        Albero.BeginUpdate()

        ' Recupera l'informazione
        NomeSrv = NodoPadre.Tag.NomeServer
        ' The same four values from the parent's Tag are copied into every region node created
        ' below and later read by CaricaRegioniPrimaOrganizzazione.
        NomeDb = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Versione = NodoPadre.Tag.VersioneDataBase

        ' Effettua le operazioni di pulizia
        If Not NodoPadre.FirstNode Is Nothing Then
            ' Cleanup walk, for example with children [Placeholder, R1, Placeholder] and J = 2: at
            ' K = 0 the walker moves to R1 before the first placeholder is removed, at K = 1 it
            ' moves to the second placeholder, and at K = 2 that placeholder is removed. Removing
            ' nodes never breaks the walk, because the next node was taken beforehand.
            NodoCorrente = NodoPadre.FirstNode
            ' J is read once before any removal, because LastNode.Index shrinks as placeholders
            ' are removed.
            J = NodoPadre.LastNode.Index
            For K = NodoPadre.FirstNode.Index To J
                NodoFiglio = NodoCorrente
                ' On the last child there is no next node to move to, so the walker stays on it.
                If Not K = J Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                ' Every child needs a Tag with a TipoNodo member. Only placeholders are removed;
                ' region nodes stay so the merge below can rename them in place by SID.
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.Placeholder Then
                    NodoFiglio.Remove()
                End If
            Next
        End If

        ' Connessione al database
        ObjCon = New SqlConnection(MySP.StringaConnessione(NomeSrv, NomeDb))
        Try
        Try
            ObjCon.Open()
        Catch ex As Exception
            Errore_Connessione = True
            Errore_Descrizione = ex.Message
        End Try

        If Not Errore_Connessione Then

            ' The progress bar is optional. Without it the count query is skipped,
            ' ElaborazioneAttiva stays False and every progress update below is bypassed.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then

                ElaborazioneAttiva = True

                ' Visualizza la progress bar
                ProgressBarCaricamentoDati_internal.Visible = True

                ' Determina il numero massimo di record da visualizzare
                SQL = "Select count(*) as NumeroRecord"
                SQL = SQL + " from QueryRentadorRegioni"
                ' Counting the rows of the same view gives the Maximum that the per-row progress
                ' updates count up to.
                ObjCmd = New SqlCommand(SQL, ObjCon)
                Try
                    ObjRd = ObjCmd.ExecuteReader
                Catch ex As Exception
                    Errore_Lettura = True
                    Errore_Descrizione = ex.Message
                End Try

                If Not Errore_Lettura Then
                    With ObjRd
                        If .HasRows Then
                            ' count(*) returns an int, which is why GetInt32 is used to read it.
                            .Read()


                            ' Numero record massimo
                            NumeroRecord = .GetInt32(0)

                            ' Setta il numero massimo di record da visualizzare
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord

                        Else
                            ' Setta il numero massimo di record da visualizzare
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If

                        ' Chiusura del data reader
                        .Close()

                    End With
                Else
                    ' A failed count leaves Errore_Lettura True, so the main query below is
                    ' skipped and only this red placeholder appears.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Placeholder)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_REGIONE_VIETATA)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_REGIONE_VIETATA)
                End If

            Else
                ' Errore_Lettura is cleared explicitly so that the main query still runs when
                ' there is no progress bar to fill.
                ElaborazioneAttiva = False
                Errore_Lettura = False
            End If

            If Not Errore_Lettura Then

                ' Imposta il valore iniziale
                If ElaborazioneAttiva Then
                    ' K was the loop counter of the cleanup walk and is reset here so that the bar
                    ' starts empty.
                    K = 0
                    ProgressBarCaricamentoDati_internal.Value = K
                End If

                ' Determina il parametro in input alla fase di ricerca
                SQL = "Select SIDRegione, DescrizioneRegione"
                SQL = SQL + " from QueryRentadorRegioni"
                SQL = SQL + " order by DescrizioneRegione"
                ' This is the same query as in CaricaRegioniPrimoValore, but here every row is
                ' read.
                ObjCmd = New SqlCommand(SQL, ObjCon)
                Try
                    ObjRd = ObjCmd.ExecuteReader
                Catch ex As Exception
                    Errore_Lettura = True
                    Errore_Descrizione = ex.Message
                End Try

                If Not Errore_Lettura Then

                    ' Lettura dei valori da inserire come sottonodi
                    With ObjRd
                        If .HasRows Then
                            ' For each row the region node is merged or created, then passed to
                            ' CaricaRegioniPrimaOrganizzazione. That method opens its own
                            ' connection, so this reader stays open on ObjCon while the
                            ' organizations are read.
                            Do While .Read()

                                If ElaborazioneAttiva Then

                                    ' Aggiorna la progress bar
                                    K = K + 1
                                    ' The cap keeps Value within the bar's range if the view
                                    ' returns more rows than were counted. For example, with
                                    ' Maximum 5 and six rows, Value stays at 5; setting a
                                    ' ProgressBar Value above Maximum would throw.
                                    If K <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = K
                                    End If

                                End If

                                ' Recupera SIDRegione e DescRegione
                                SIDRegione = .GetGuid(0)
                                DescRegione = Trim(.GetString(1))

                                ' Aggiunge l'elemento al TreeView
                                NodoCorrente = NodoPadre.FirstNode
                                AnalogoEsiste = False
                                ' Same merge as in CaricaRegioniPrimoValore. NodoFiglio always
                                ' ends up as the node for this row's SID, which is the node the
                                ' organization load below receives.
                                If NodoPadre.FirstNode Is Nothing Then

                                    NodoFiglio = NodoPadre.Nodes.Add(DescRegione)

                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Regione)
                                    NodoFiglio.Tag.NomeServer = NomeSrv
                                    NodoFiglio.Tag.NomeDataBase = NomeDb
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = Versione
                                    NodoFiglio.Tag.SIDRegione = SIDRegione
                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_REGIONE)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_REGIONE)
                                Else
                                    ' Every child is visited with no early exit; if two children
                                    ' share the SID, both are renamed and the later one becomes
                                    ' NodoFiglio.
                                    For J = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoCorrente.Tag.SIDRegione.ToString = SIDRegione.ToString Then
                                            AnalogoEsiste = True
                                            NodoFiglio = NodoCorrente
                                            NodoFiglio.Text = DescRegione
                                        End If
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next
                                    ' New regions are appended after existing children, so a
                                    ' reload does not reorder nodes that were already present.
                                    If Not AnalogoEsiste Then
                                        NodoFiglio = NodoPadre.Nodes.Add(DescRegione)

                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Regione)
                                        NodoFiglio.Tag.NomeServer = NomeSrv
                                        NodoFiglio.Tag.NomeDataBase = NomeDb
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = Versione
                                        NodoFiglio.Tag.SIDRegione = SIDRegione
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_REGIONE)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_REGIONE)
                                    End If
                                End If

                                ' Carica le organizzazioni prime appartenenti a una regione
                                CaricaRegioniPrimaOrganizzazione(NodoFiglio)

                            Loop
                        End If

                        ' Chiusura del data reader
                        .Close()

                    End With

                Else
                    ' The placeholder shows a failed main query in the tree; rows already loaded
                    ' in earlier calls stay as they are.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Placeholder)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_REGIONE_VIETATA)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_REGIONE_VIETATA)
                End If

            End If

        Else
            ' A connection failure skips both queries; the placeholders were already removed
            ' above, so the level shows only the region nodes that were kept.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + Errore_Descrizione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' Closes the count or region reader, whichever was opened last, and the connection,
            ' even if an exception escaped from the loop.
            If Not ObjRd Is Nothing Then ObjRd.Close()
            ObjCon.Close()

        ' Nasconde la progress bar
        If ElaborazioneAttiva Then
            ' The bar is hidden only when this call made it visible, that is, when it existed at
            ' the start.
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Because EndUpdate and the default-cursor event sit in the Finally block, the tree
        ' repaints and the cursor is restored even after an exception inside the Try.
        Albero.EndUpdate()
        ' Evento di attivazione del cursore di default
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ' -----------------------------------------------------------
    ' Carica le regioni prime organizzazioni
    ' -----------------------------------------------------------
    Private Sub CaricaRegioniPrimaOrganizzazione(ByRef NodoPadre As TreeNode)

        ' Given a region node, reads the organizations that belong to that region, ordered by
        ' description, and uses only the first row, so the region gains or updates at most one
        ' organization child.
        Dim NodoFiglio As New TreeNode
        Dim N As Integer
        Dim AnalogoEsiste As Boolean
        Dim NodoCorrente As TreeNode
        Dim NomeSrv As String
        Dim NomeDb As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim Versione As Version
        Dim ObjCon As SqlConnection
        Dim ObjCmd As SqlCommand
        Dim ObjRd As SqlDataReader = Nothing
        Dim Errore_Connessione As Boolean
        Dim Errore_Lettura As Boolean
        Dim Errore_Descrizione As String
        Dim SQL As String
        Dim SIDRegione As Guid
        Dim SIDOrganizzazione As Guid
        Dim DescOrganizzazione As String
        Dim MySP As New SP(ConnectionTimeOut_internal)

        ' Recupera l'informazione
        NomeSrv = NodoPadre.Tag.NomeServer
        ' These values come from the region's Tag, as filled by the region loaders above, so the
        ' query runs on the same server and database as the region itself.
        NomeDb = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Versione = NodoPadre.Tag.VersioneDataBase

        ' Connessione al database
        ObjCon = New SqlConnection(MySP.StringaConnessione(NomeSrv, NomeDb))
        ' As in the other loaders, the Finally of this outer Try closes the reader and the
        ' connection.
        Try
        Try
            ObjCon.Open()
        Catch ex As Exception
            Errore_Connessione = True
            Errore_Descrizione = ex.Message
        End Try

        If Not Errore_Connessione Then

            ' Determina il parametro in input alla fase di ricerca
            SQL = "Select QueryRentadorRegioniComponenti.SIDRegione as SIDRegione,"
            SQL = SQL + " QueryRentadorRegioniComponenti.SIDOrganizzazione as SIDOrganizzazione,"
            SQL = SQL + " Organizzazioni.DescrizioneOrganizzazione as DescrizioneOrganizzazione"
            ' The inner join takes each description from Organizzazioni; an organization listed in
            ' the components view but missing from Organizzazioni returns no row.
            SQL = SQL + " from QueryRentadorRegioniComponenti"
            SQL = SQL + " inner join Organizzazioni"
            SQL = SQL + "   on QueryRentadorRegioniComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            SQL = SQL + " where QueryRentadorRegioniComponenti.SIDRegione = @SIDRegione"
            SQL = SQL + " order by Organizzazioni.DescrizioneOrganizzazione"
            ObjCmd = New SqlCommand(SQL, ObjCon)
            ' The region's Guid is sent as a text parameter and compared with the uniqueidentifier
            ' column on the server; no value is spliced into the SQL text.
            ObjCmd.Parameters.AddWithValue("@SIDRegione", NodoPadre.Tag.SIDRegione.ToString)
            Try
                ObjRd = ObjCmd.ExecuteReader
            Catch ex As Exception
                Errore_Lettura = True
                Errore_Descrizione = ex.Message
            End Try

            If Not Errore_Lettura Then

                ' Lettura dei valori da inserire come sottonodi
                With ObjRd
                    If .HasRows Then
                        ' Only the first row, the organization that sorts first by description, is
                        ' turned into a node.
                        .Read()

                        ' Recupera SIDRegione, SIDOrganizzazione e DescOrganizzazione
                        SIDRegione = .GetGuid(0)
                        ' SIDRegione read from the row equals the filter value; it is stored in
                        ' the child's Tag along with SIDOrganizzazione.
                        SIDOrganizzazione = .GetGuid(1)
                        DescOrganizzazione = Trim(.GetString(2))

                        ' Aggiunge l'elemento al TreeView
                        NodoCorrente = NodoPadre.FirstNode
                        AnalogoEsiste = False
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoFiglio = NodoPadre.Nodes.Add(DescOrganizzazione)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Organizzazione)
                            NodoFiglio.Tag.NomeServer = NomeSrv
                            NodoFiglio.Tag.NomeDataBase = NomeDb
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDataBase = Versione
                            NodoFiglio.Tag.SIDRegione = SIDRegione
                            NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                        Else
                            ' The merge matches on SIDOrganizzazione: for example, a child with
                            ' SID z and a row with SID z renames that child to the row's
                            ' description instead of adding a duplicate.
                            For N = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoCorrente.Tag.SIDOrganizzazione.ToString = SIDOrganizzazione.ToString Then
                                    AnalogoEsiste = True
                                    NodoFiglio = NodoCorrente
                                    NodoFiglio.Text = DescOrganizzazione
                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next
                            If Not AnalogoEsiste Then
                                NodoFiglio = NodoPadre.Nodes.Add(DescOrganizzazione)
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Organizzazione)
                                NodoFiglio.Tag.NomeServer = NomeSrv
                                NodoFiglio.Tag.NomeDataBase = NomeDb
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFiglio.Tag.VersioneDataBase = Versione
                                NodoFiglio.Tag.SIDRegione = SIDRegione
                                NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                            End If
                        End If

                    End If

                    ' Chiusura del data reader
                    .Close()

                End With

            Else
                ' The placeholder uses the forbidden-organization icon and has type Placeholder,
                ' so a later CaricaRegioni on this region's parent does not remove it; the cleanup
                ' there looks only at direct children.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = Color.Red
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Placeholder)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
            End If

        Else
            ' Because CaricaRegioni calls this method once per region row, a connection failure
            ' here shows one message box for each region.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + Errore_Descrizione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' ObjRd is Nothing if Open or ExecuteReader failed; closing the connection here ends
            ' this method's separate connection before the caller reads its next region row.
            If Not ObjRd Is Nothing Then ObjRd.Close()
            ObjCon.Close()
        End Try

    End Sub

#End Region
    '============================================================


    '============================================================
#Region "Parte di gestione di eventi Public"
    '============================================================

    ' -----------------------------------------------------------
    ' Evento di mostra cursore clessidra
    ' -----------------------------------------------------------

    ' -----------------------------------------------------------
    ' Evento di mostra cursore Default
    ' -----------------------------------------------------------

#End Region
    '============================================================


End Class
