' Builds, under an organisation's tree node, one child node per year found for hardware assigned
' to the workstation GUID_POSTAZIONE_SCARICO_250, and fills each year node with hardware.
' CaricaAnniPostazioneScarico reads its connection data from the parent node's Tag. It then runs
' two queries on one connection: a count that sizes the progress bar, and a list of years that
' creates or reuses the child nodes. The SQL depends on whether the database version is below
' 2.5.6. The busy cursor, BeginUpdate and the progress bar are all undone in the Finally block, so
' the tree is redrawn even when loading fails.
Imports System.Data.SqlClient
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits UserControl

#Region "Dichiarazioni"

#Region "Variabili"

#End Region 'Variabili

#Region "Oggetti"

#End Region 'Oggetti

#Region "Eventi"

    'Cursore

#End Region 'Eventi

#End Region 'Dichiarazioni

#Region "Metodi"

    ''' <summary>
    ''' NodoPadre must carry a late-bound Tag exposing NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione. NodoEspandi may be Nothing;
    ''' when it is set, the year node whose year equals NodoEspandi.Tag.AnnoScaricamento is
    ''' selected, loaded through CaricaHardware and expanded. Every other year node goes through
    ''' CaricaHardwarePrimoValore.
    ''' </summary>
    Private Sub CaricaAnniPostazioneScarico(ByVal NodoPadre As TreeNode, ByVal NodoEspandi As TreeNode)

        'Variabili
        Dim PrimoNodo As TreeNode, NodoCorrente As TreeNode
        Dim NomeServer As String, NomeDataBase As String, ConfigurazioneLanleRix As ConfigurazioneLanleRix, VersioneDataBase As Version
        Dim NumeroNodi As Long, i As Long
        Dim NodoAperto As Boolean, SIDOrganizzazione As Guid
        Dim MessaggioErrore As String, ErroreGenerato As Boolean, ErroreEseguiQuery As Boolean
        Dim AnnoScaricamento As Integer, NumeroRecord As Long, EsisteProgressBar As Boolean
        ' RecordSql starts as Nothing because each reader is assigned inside a Try. The same
        ' SqlCommand variable is reused for the count query and the year query.
        Dim Query As String, StoredProcedures As New SP(ConnectionTimeOut_internal), ConnessioneSql As SqlConnection, ComandoSql As SqlCommand, RecordSql As SqlDataReader = Nothing

        'Variabili Nodo Aperto
        NodoPadre.Tag.NodoAperto = True

        'Seleziona cursore di attesa   
        RaiseEvent MostraCursoreClessidra()

        'Attivazione albero
        Albero.BeginUpdate()
        ' Cursor event and BeginUpdate run before this Try, so the Finally below always pairs them
        ' with MostraCursoreDefault and EndUpdate. NodoAperto on the parent is already True even
        ' if loading fails.
        Try

        'Recupera Informazioni Nodo Padre
        NomeServer = CStr(NodoPadre.Tag.NomeServer)
        NomeDataBase = CStr(NodoPadre.Tag.NomeDataBase)
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        ' These values are copied into every new year node's Tag, so later loads from a year node
        ' need no lookup back to the parent.
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        'Cancellazione eventuali nodi già presenti
        If NodoPadre.FirstNode IsNot Nothing Then

            'Scorre i nodi figli
            PrimoNodo = NodoPadre.FirstNode
            ' The last index is captured before any removal, so the loop bound stays fixed while
            ' nodes are taken out. Only NodoOffline nodes are dropped; year nodes stay and are
            ' reused by the year lookup further down.
            NumeroNodi = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To NumeroNodi

                'Assegnazione Nodo Corrente
                NodoCorrente = PrimoNodo

                'Assegnazione Nodo successivo
                If i <> NumeroNodi Then
                    ' The next sibling is read before the current node is removed, so removal does
                    ' not break the walk. With children A (offline), B and C, A is removed after B
                    ' has already been saved as the next node.
                    PrimoNodo = PrimoNodo.NextNode
                End If

                'Verifica Tipo Nodo
                If NodoCorrente.Tag.TipoNodo = TipoNodoAlberoStruttura.NodoOffline Then

                    NodoCorrente.Remove()

                End If

            Next i

        End If

        'Connessione al db
        ConnessioneSql = New SqlConnection(StoredProcedures.StringaConnessione(NomeServer, NomeDataBase))

        'Connessione al db
        Try
            ' A failed Open only sets the flag and message; the user is told through the MsgBox at
            ' the end of the outer If instead of by an exception.
            ConnessioneSql.Open()
        Catch Errore As Exception
            ErroreGenerato = True
            MessaggioErrore = Errore.Message
        End Try

        'Nessun Errore
        If Not ErroreGenerato Then

            'Reset progressbar
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then

                ' The count query runs only when a progress bar exists, because its sole use is
                ' setting Maximum.
                EsisteProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True

                'Versione database precedente alla 2.5.6
                If VersioneDataBase < New Version(2, 5, 6) Then

                    ' Grouping by year returns one row per distinct year, each with count 1, so
                    ' the rows are counted below rather than the value read. For transfers in
                    ' 2019, 2019 and 2021, two rows come back and Maximum becomes 2.
                    Query = "select count(distinct year(StoricoTrasferimenti.DataModifica)) as NumeroRecord"
                    Query &= " from Hardware"
                    Query &= " inner join StoricoTrasferimenti"
                    Query &= "   on Hardware.SIDHardware = StoricoTrasferimenti.SIDHardware "
                    Query &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query &= "   and Hardware.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Query &= "   and StoricoTrasferimenti.SIDPostazioneA = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Query &= " group by year(StoricoTrasferimenti.DataModifica)"
                    Query &= " order by year(StoricoTrasferimenti.DataModifica)"

                    'Versione database dalla 2.5.6 in poi
                Else

                    ' From 2.5.6 on, the year comes from dbo.FNHardwareLastMove per hardware item
                    ' instead of a join with StoricoTrasferimenti.
                    Query = "select count(distinct year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))) as NumeroRecord"
                    Query &= " from Hardware"
                    Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query &= "   and SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Query &= " group by year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"
                    Query &= " order by year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"

                End If

                ' The command runs on the already opened connection, and the reader is closed
                ' before the next query on the same connection.
                ComandoSql = New SqlCommand(Query, ConnessioneSql)

                'Esecuzione lettura dati
                Try
                    RecordSql = ComandoSql.ExecuteReader
                Catch Errore As Exception
                    ErroreEseguiQuery = True
                    MessaggioErrore = Errore.Message
                End Try

                'Nessun Errore
                If Not ErroreEseguiQuery Then

                    ' NumeroRecord counts rows, i.e. distinct years. With no rows, Maximum becomes
                    ' 0 and no progress is shown during the second loop.
                    With RecordSql
                        If .HasRows Then

                            'Scorrimento
                            Do While .Read

                                'Incremento contatore
                                NumeroRecord += 1

                                'Esci
                            Loop

                            'Assegnazioni progress bar
                            ProgressBarCaricamentoDati_internal.Maximum = CInt(NumeroRecord)

                            'Nessun record
                        Else

                            'Assegnazioni progress bar
                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        'Chiusura record
                        .Close()

                    End With

                    'Errore nella query
                Else

                    ' On a query failure the parent gets a red access-denied child typed
                    ' NodoOffline, which the cleanup loop removes on the next load.
                    ' ErroreEseguiQuery stays True, so the year query is skipped.
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoCorrente.ForeColor = Color.Red
                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoOffline)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)

                End If

                'Nessuna progress bar
            Else

                'Assegna Esiste Progress Bar
                EsisteProgressBar = False

                'Imposta Query non Eseguita
                ErroreEseguiQuery = False

            End If

            'No Errore Esegui Query
            If Not ErroreEseguiQuery Then

                'Resetta progressbar
                If EsisteProgressBar Then

                    ' i is reused from the cleanup loop as the progress counter, so it must be
                    ' reset to 0 here.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = CInt(i)

                End If

                'Versione database precedente alla 2.5.6
                If VersioneDataBase < New Version(2, 5, 6) Then

                    ' Same filter and grouping as the count query, so the rows should match the
                    ' Maximum computed above. The progress update below still caps i at Maximum in
                    ' case they differ.
                    Query = "select year(StoricoTrasferimenti.DataModifica)"
                    Query &= " from Hardware"
                    Query &= " inner join StoricoTrasferimenti"
                    Query &= "   on Hardware.SIDHardware = StoricoTrasferimenti.SIDHardware "
                    Query &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query &= "   and Hardware.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Query &= "   and StoricoTrasferimenti.SIDPostazioneA = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Query &= " group by year(StoricoTrasferimenti.DataModifica)"
                    Query &= " order by year(StoricoTrasferimenti.DataModifica)"

                    'Versione database dalla 2.5.6 in poi
                Else

                    ' Uses the same year expression as the matching count query, so both queries
                    ' group identically.
                    Query = "select year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"
                    Query &= " from Hardware"
                    Query &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Query &= "   and SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Query &= " group by year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"
                    Query &= " order by year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"

                End If

                'Creazione oggetto comando
                ComandoSql = New SqlCommand(Query, ConnessioneSql)

                'Esecuzione lettura dati
                Try
                    ' A failure here is handled like the count query's failure: the access-denied
                    ' node is added instead of year nodes.
                    RecordSql = ComandoSql.ExecuteReader
                Catch Errore As Exception
                    ErroreEseguiQuery = True
                    MessaggioErrore = Errore.Message
                End Try

                'Nessun Errore
                If Not ErroreEseguiQuery Then

                    ' Rows arrive ordered by year, so new year nodes are appended in ascending
                    ' order after any year nodes left from an earlier load.
                    With RecordSql
                        If .HasRows Then

                            'Scorrimento
                            Do While .Read

                                'Contatore
                                If EsisteProgressBar Then

                                    ' With Maximum 3 and a fourth row, i becomes 4 and Value stays
                                    ' at 3 instead of going past the maximum.
                                    i += 1
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = CInt(i)
                                    End If

                                End If

                                'Recupero Anno
                                AnnoScaricamento = .GetInt32(0)

                                'Ricerca nodo
                                PrimoNodo = NodoPadre.FirstNode
                                ' Every child is checked without breaking out of the loop, so if
                                ' two children share the same year, the last one wins.
                                NodoAperto = False
                                ' The parent can be empty on a first load; then the lookup is
                                ' skipped and every year creates a new node.
                                If NodoPadre.FirstNode IsNot Nothing Then

                                    'Scorre i nodi
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        'Verifica Esistenza
                                        If PrimoNodo.Tag.AnnoScaricamento = AnnoScaricamento Then

                                            'Assegnazione Nodo Corrente
                                            NodoAperto = True
                                            ' A node reused from an earlier load keeps its Tag;
                                            ' only its text is rewritten, and it is still passed
                                            ' to the hardware loading below.
                                            NodoCorrente = PrimoNodo

                                            'Assegnazione Testo Nodo
                                            NodoCorrente.Text = CStr(AnnoScaricamento)

                                        End If

                                        'Assegnazione Nodo successivo
                                        PrimoNodo = PrimoNodo.NextNode

                                    Next IndiceFiglio

                                End If

                                'Nodo non trovato
                                If Not NodoAperto Then

                                    'Assegna Nodo
                                    NodoCorrente = NodoPadre.Nodes.Add(CStr(AnnoScaricamento))
                                    ' The key combines the organisation SID, "AS" and the year,
                                    ' e.g. the organisation GUID followed by AS2021, so each year
                                    ' node has its own name within that organisation.
                                    NodoCorrente.Name = SIDOrganizzazione.ToString & "AS" & CStr(AnnoScaricamento)
                                    ' Area, site, building, floor and room are all set to
                                    ' GUID_SISTEMA, while only the workstation is
                                    ' GUID_POSTAZIONE_SCARICO_250. This places the year node under
                                    ' that workstation with no real location.
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.PostazioneScaricoAnno)
                                    NodoCorrente.Tag.NomeServer = NomeServer
                                    NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                    NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                    NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoCorrente.Tag.SIDArea = GUID_SISTEMA
                                    NodoCorrente.Tag.SIDSito = GUID_SISTEMA
                                    NodoCorrente.Tag.SIDBuilding = GUID_SISTEMA
                                    NodoCorrente.Tag.SIDPiano = GUID_SISTEMA
                                    NodoCorrente.Tag.SIDRoom = GUID_SISTEMA
                                    NodoCorrente.Tag.SIDPostazione = GUID_POSTAZIONE_SCARICO_250
                                    NodoCorrente.Tag.AnnoScaricamento = AnnoScaricamento
                                    ' The icon indexes are looked up by key at run time, so a key
                                    ' missing from ImageListDinamica yields -1.
                                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                End If

                                'Verifica esecuzione comando aggiorna hardware del nodo corrente
                                If NodoEspandi IsNot Nothing Then

                                    'Ricarica figli in base al nodo respopnsabile
                                    If AnnoScaricamento = NodoEspandi.Tag.AnnoScaricamento Then

                                        'Assegnazioni
                                        NodoCorrente.TreeView.SelectedNode = NodoCorrente

                                        'Apertura hardware del nodo corrente
                                        CaricaHardware(NodoCorrente, NodoEspandi)

                                        'Espansione nodo
                                        NodoCorrente.Expand()

                                    Else

                                        'Carica Hardware
                                        CaricaHardwarePrimoValore(NodoCorrente)

                                    End If

                                Else

                                    'Carica Hardware
                                    CaricaHardwarePrimoValore(NodoCorrente)

                                End If

                                'Esci
                            Loop

                        End If

                        'Chiusura record
                        .Close()

                    End With

                    'Errore nella query
                Else

                    ' Same access-denied node as the count-query failure, so either failed query
                    ' leaves a single NodoOffline marker under the parent.
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoCorrente.ForeColor = Color.Red
                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoOffline)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)

                End If

            End If

            'Errore
        Else

            'Messaggio di errore
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, , My.Resources.Attenzione)

        End If

        Finally
        'Chiude la connessione al database
        If Not ConnessioneSql Is Nothing Then ConnessioneSql.Close()

        'Rimozione progress bar
        If EsisteProgressBar Then
            ' Only a bar this method made visible is hidden again; when no bar exists,
            ' EsisteProgressBar is False and it is left alone.
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        'Ripristino rappresentazione grafica dell' albero
        Albero.EndUpdate()

        'Ripristina cursore sfondo
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

#End Region 'Metodi


End Class
