' Fills a WinForms tree under a parent node with the hardware flag types (table TipiFlag1Hardware)
' of one organisation, read from SQL Server. The parent node's late-bound Tag supplies the server,
' database, configuration, version and organisation SID. Each returned row either renames the
' existing child with the same SID or adds a new child, whose TipoNodo tag copies those values
' plus its own SID. The GUID_SISTEMA row is always shown with the Flag_non_definito text. A failed
' query adds a red access-denied node, and a failed connection shows a message box. The full
' loader first clears old access-denied nodes, counts rows for an optional progress bar, and
' brackets its work with BeginUpdate/EndUpdate and the cursor events.
Imports System.Text
Imports FuncCRC32
Imports System.Data.SqlClient
Imports System.ServiceProcess

Imports LanleRix.StoredProcedures
Imports LanleRix.DBM.RemoteMethods
Imports LanleRix.Forms.RemoteMethods

Imports LanleRix.Registry.ChiaviRegistro

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl



#Region "  Dichiarazioni  "

#End Region

#Region "  Variabili e proprietà globali  "



    'Dichiarazione eventi
#End Region

#Region "  Riempimento e aggiornamento TreeView  "

    ''' <summary>
    ''' Loads only the flag whose SID is GUID_SISTEMA for the organisation in NodoPadre.Tag,
    ''' then renames the matching child or adds a new one. NodoPadre.Tag must expose NomeServer,
    ''' NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione. These
    ''' members are read late-bound, so a missing one fails only at run time. Unlike
    ''' CaricaTipiFlag1Hardware, this routine shows no progress and does not freeze the tree.
    ''' </summary>
    Private Sub CaricaTipiFlag1HardwarePrimoValore(ByRef NodoPadre As TreeNode)
        '/*
        ' * Questa procedura carica il primo valore dei tipi flag 1 hardware
        ' */

        Dim NuovoNodo As New TreeNode
        ' Only sets how many times the matching loop runs; the child being examined is reached
        ' through NodoCorrente.NextNode, not through i.
        Dim i As Integer
        Dim NodoCorrente As TreeNode
        Dim AggiornamentoEffettuato As Boolean

        Dim stringaSQL As String
        Dim dr As SqlDataReader
        Dim connessione As SqlConnection
        Dim cmd As SqlCommand
        Dim Errore As Boolean
        Dim MessaggioErrore As String

        Dim Server As String
        Dim DataBase As String

        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        '*****
        Dim SIDFlag1Hardware As Guid
        Dim DescrizioneFlag1Hardware As String

        ' These four values are copied unchanged into the tag of any child added below, so a flag
        ' node carries the same server, database, configuration and version as its parent.
        Server = NodoPadre.Tag.NomeServer
        DataBase = NodoPadre.Tag.NomeDataBase

        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Used here only to build the connection string for Server and DataBase, with
        ' ConnectionTimeOut_internal passed to its constructor.
        Dim sp As New StoredProcedures.SP(ConnectionTimeOut_internal)

        connessione = New SqlConnection(sp.StringaConnessione(Server, DataBase))

        ' A failed Open is recorded in Errore and MessaggioErrore instead of being thrown, and the
        ' Else branch at the end reports it in a message box.
        Try
            connessione.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not Errore Then
            ' This Try/Finally makes sure the opened connection is closed on every path inside,
            ' including the access-denied path.
            Try
            'La connessione è stata eseguita

            'stabilisco la query ed i suoi parametri
            stringaSQL = "Select SIDFlag1Hardware, DescrizioneFlag1Hardware"
            stringaSQL = stringaSQL + " from TipiFlag1Hardware"
            stringaSQL = stringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
            stringaSQL = stringaSQL + "   and SIDFlag1Hardware = @SIDFlag1Hardware"

            'creo l'oggetto command da eseguire sulla connessione
            cmd = New SqlCommand(stringaSQL, connessione)
            ' Both keys are passed in their string form rather than as Guid values.
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            cmd.Parameters.AddWithValue("@SIDFlag1Hardware", FunzioniRentador.GUID_SISTEMA.ToString)

            ' Any ExecuteReader failure, whatever its cause, ends up as a red access-denied child
            ' rather than a message box.
            Try
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try

            If Not Errore Then
                With dr
                    ' Only the first row is read; if there are no rows, the tree is left as it was
                    ' and the reader is simply closed.
                    If .HasRows Then
                        .Read()
                        SIDFlag1Hardware = .GetGuid(0)

                        DescrizioneFlag1Hardware = Trim(.GetString(1))

                        ' Because the query filters on GUID_SISTEMA, any row read here passes this
                        ' test, so the stored description is never shown.
                        If SIDFlag1Hardware = FunzioniRentador.GUID_SISTEMA Then
                            'In tutti i database esiste un flag denominato non definito con il codice GUID_SISTEMA
                            'qualora la sua descrizione sia modificata essa deve risultare sempre non definito
                            DescrizioneFlag1Hardware = My.Resources.Flag_non_definito
                        End If

                        ' NodoCorrente starts at the first child and advances with NextNode; the
                        ' For counter below only decides how many steps are taken.
                        NodoCorrente = NodoPadre.FirstNode
                        AggiornamentoEffettuato = False
                        If NodoPadre.FirstNode Is Nothing Then
                            'se il nodo padre non ha figli devo aggiungere allora il nuovo nodo
                            NuovoNodo = NodoPadre.Nodes.Add(DescrizioneFlag1Hardware)

                            NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag1Hardware)
                            NuovoNodo.Tag.NomeServer = Server
                            NuovoNodo.Tag.NomeDataBase = DataBase
                            NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NuovoNodo.Tag.VersioneDataBase = VersioneDataBase
                            NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NuovoNodo.Tag.SIDFlag1Hardware = SIDFlag1Hardware

                            NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                            NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)

                        Else
                            ' Child indexes run from 0 to Count-1, so each child is visited once.
                            ' Example: children A, B (same SID), C gives three passes, B is
                            ' renamed and nothing is added. There is no Exit For, so every
                            ' matching child gets renamed.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Every existing child's Tag must expose SIDFlag1Hardware, because
                                ' the comparison is late-bound; the two SIDs are compared by their
                                ' text forms.
                                If NodoCorrente.Tag.SIDFlag1Hardware.ToString = SIDFlag1Hardware.ToString Then
                                    AggiornamentoEffettuato = True

                                    NuovoNodo = NodoCorrente
                                    NuovoNodo.Text = DescrizioneFlag1Hardware
                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next
                            ' No child had this SID, so a new one is built exactly as in the
                            ' empty-parent case.
                            If Not AggiornamentoEffettuato Then
                                'se il nodo non è stato aggiornato allo aggiungo ora

                                NuovoNodo = NodoPadre.Nodes.Add(DescrizioneFlag1Hardware)

                                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag1Hardware)
                                NuovoNodo.Tag.NomeServer = Server
                                NuovoNodo.Tag.NomeDataBase = DataBase
                                NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NuovoNodo.Tag.VersioneDataBase = VersioneDataBase
                                NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NuovoNodo.Tag.SIDFlag1Hardware = SIDFlag1Hardware

                                NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                                NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)

                            End If
                        End If

                    End If
                    .Close()
                End With

            Else
                ' This node's tag carries only its type, not server or database data;
                ' CaricaTipiFlag1Hardware removes such nodes before it reloads.
                NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NuovoNodo.ForeColor = Color.Red

                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)

                NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)

            End If
            Finally
            connessione.Close()
            End Try
        Else
            ' On a connection failure nothing in the tree changes; only the message is shown.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Full reload of the organisation's flag types. Each row is reconciled with the existing
    ''' children by SID. Children whose SID is no longer returned stay in place; only access-denied
    ''' nodes are removed.
    ''' </summary>
    Private Sub CaricaTipiFlag1Hardware(ByRef NodoPadre As TreeNode)
        '/*
        ' * Questa procedura carica l'elenco dei tipi flag 1 hardware dell'organizzazione
        ' * tramite riempimento della TreeView
        ' */

        Dim NuovoNodo As New TreeNode
        Dim i, NumeroRecord As Long
        Dim NodoCorrente As TreeNode
        Dim AggiornamentoEffettuato As Boolean

        Dim stringaSQL As String
        Dim dr As SqlDataReader
        Dim connessione As SqlConnection
        Dim cmd As SqlCommand
        Dim Errore As Boolean
        Dim MessaggioErrore As String

        Dim Server As String
        Dim DataBase As String

        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        '*****
        Dim SIDFlag1Hardware As Guid
        Dim DescrizioneFlag1Hardware As String


        Dim ProgressBarAttiva As Boolean

        ' Marks the parent as opened before any loading, so it stays marked even if the load then
        ' fails.
        NodoPadre.Tag.NodoAperto = True

        ' Paired with MostraCursoreDefault in the Finally, which runs on every exit.
        RaiseEvent MostraCursoreClessidra()

        ' BeginUpdate stops redrawing while nodes are added. Every path below reaches
        ' EndUpdate in the Finally, an exception too, so the tree is not left frozen.
        Albero.BeginUpdate()
        Try

        ' These late-bound reads are inside the Try, so a missing member still reaches the
        ' Finally; connessione is still Nothing at that point, which is why the Finally checks it.
        Server = NodoPadre.Tag.NomeServer
        DataBase = NodoPadre.Tag.NomeDataBase

        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        Dim sp As New StoredProcedures.SP(ConnectionTimeOut_internal)

        '##############################
        'elimino tutti i nodi di tipo 'AccessoNegato'
        If Not (NodoPadre.FirstNode Is Nothing) Then
            Dim NodoCorrente1 As TreeNode
            Dim ii, ULASTI As Long

            NodoCorrente1 = NodoPadre.FirstNode
            ' Captured once, because each Remove shortens the list and would change LastNode.Index
            ' during the loop.
            ULASTI = NodoPadre.LastNode.Index
            For ii = NodoPadre.FirstNode.Index To ULASTI
                NuovoNodo = NodoCorrente1
                ' The next sibling is fetched before the current node may be removed, so the walk
                ' still reaches it; on the last index there is nothing to fetch.
                If ii <> ULASTI Then NodoCorrente1 = NodoCorrente1.NextNode
                ' Late-bound: every child's Tag must expose TipoNodo.
                If NuovoNodo.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                    NuovoNodo.Remove()
                End If
            Next
        End If
        '##############################

        connessione = New SqlConnection(sp.StringaConnessione(Server, DataBase))

        Try
            connessione.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not Errore Then
            'La connessione è stata eseguita
            If Not (ProgressBarCaricamentoDati_internal Is Nothing) Then

                ProgressBarAttiva = True

                ProgressBarCaricamentoDati_internal.Visible = True

                ' A separate count sizes the progress bar. The table can change before the list
                ' query runs, which is why the row loop guards Value against Maximum.
                stringaSQL = "Select count(*) as NumeroRecord"
                stringaSQL = stringaSQL + " from TipiFlag1Hardware"
                stringaSQL = stringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"

                'creo l'oggetto command da eseguire sulla connessione
                cmd = New SqlCommand(stringaSQL, connessione)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                Try
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try

                If Not Errore Then
                    With dr
                        If .HasRows Then
                            .Read()
                            ' count(*) comes back as an int, so GetInt32 is used; the result is
                            ' widened into the Long NumeroRecord.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With

                Else
                    ' A count failure adds the access-denied node, and because Errore stays True
                    ' the list query below is skipped entirely.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                    NuovoNodo.ForeColor = Color.Red

                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)

                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                End If
            Else
                ' Errore is already False on this path, so the list query still runs, just without
                ' progress updates.
                ProgressBarAttiva = False
                Errore = False
            End If


            If Not Errore Then

                If ProgressBarAttiva Then
                    i = 0
                    ' Resets the bar to zero so progress starts fresh for this load.
                    ProgressBarCaricamentoDati_internal.Value = i
                End If

                'stabilisco la query ed i suoi parametri
                stringaSQL = "Select SIDFlag1Hardware, DescrizioneFlag1Hardware"
                stringaSQL = stringaSQL + " from TipiFlag1Hardware"
                stringaSQL = stringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Rows arrive sorted by description, and new children are added in that same
                ' order.
                stringaSQL = stringaSQL + " order by DescrizioneFlag1Hardware"

                'creo l'oggetto command da eseguire sulla connessione
                cmd = New SqlCommand(stringaSQL, connessione)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                Try
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try

                If Not Errore Then
                    With dr
                        If .HasRows Then
                            Do While .Read()
                                If ProgressBarAttiva Then
                                    i = i + 1
                                    ' Example: Maximum 4 with 5 rows returned leaves Value at 4 on
                                    ' the fifth row; a ProgressBar rejects a Value above its
                                    ' Maximum.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = i
                                    End If
                                End If
                                SIDFlag1Hardware = .GetGuid(0)

                                DescrizioneFlag1Hardware = Trim(.GetString(1))

                                If SIDFlag1Hardware = FunzioniRentador.GUID_SISTEMA Then
                                    'In tutti i database esiste un flag denominato non definito con il codice GUID_SISTEMA
                                    'qualora la sua descrizione sia modificata essa deve risultare sempre non definito
                                    DescrizioneFlag1Hardware = My.Resources.Flag_non_definito
                                End If

                                ' Every row scans all current children, including ones added for
                                ' earlier rows. With 3 rows and 2 existing children, the third row
                                ' scans up to 4 nodes.
                                NodoCorrente = NodoPadre.FirstNode
                                AggiornamentoEffettuato = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    'se il nodo padre non ha figli devo aggiungere allora il nuovo nodo
                                    NuovoNodo = NodoPadre.Nodes.Add(DescrizioneFlag1Hardware)

                                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag1Hardware)
                                    NuovoNodo.Tag.NomeServer = Server
                                    NuovoNodo.Tag.NomeDataBase = DataBase
                                    NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NuovoNodo.Tag.VersioneDataBase = VersioneDataBase
                                    NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NuovoNodo.Tag.SIDFlag1Hardware = SIDFlag1Hardware

                                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)

                                Else
                                    ' IndiceFiglio only counts passes; as in the single-value
                                    ' loader there is no Exit For, so every child with the same
                                    ' SID is renamed.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoCorrente.Tag.SIDFlag1Hardware.ToString = SIDFlag1Hardware.ToString Then
                                            AggiornamentoEffettuato = True

                                            NuovoNodo = NodoCorrente
                                            NuovoNodo.Text = DescrizioneFlag1Hardware
                                        End If
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next
                                    ' Same construction as the empty-parent case, so added and
                                    ' updated nodes carry identical tag data.
                                    If Not AggiornamentoEffettuato Then
                                        'se il nodo non è stato aggiornato allo aggiungo ora

                                        NuovoNodo = NodoPadre.Nodes.Add(DescrizioneFlag1Hardware)

                                        NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag1Hardware)
                                        NuovoNodo.Tag.NomeServer = Server
                                        NuovoNodo.Tag.NomeDataBase = DataBase
                                        NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NuovoNodo.Tag.VersioneDataBase = VersioneDataBase
                                        NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NuovoNodo.Tag.SIDFlag1Hardware = SIDFlag1Hardware

                                        NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                                        NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)

                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With

                Else
                    ' Children already present are kept; the access-denied node is added after
                    ' them.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NuovoNodo.ForeColor = Color.Red

                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)

                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                End If
            End If
        Else
            ' The access-denied nodes were already removed before the connection attempt, so after
            ' this message the parent shows only its flag children.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Nothing when an exception is raised before the SqlConnection is created, for example by
        ' a missing Tag member.
        If Not connessione Is Nothing Then
            connessione.Close()
        End If

        ' Only hidden if this call made it visible, leaving a bar that was never used as it was.
        If ProgressBarAttiva Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Redraws the tree with every change made above in a single paint.
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

#End Region


End Class
