' Fills a tree node, on demand, with one category child per row of the QueryRentadorQGFlag1 view,
' and gives each category at most one organization child. CaricaQGFlag1 reads server, database,
' configuration and version from the parent's Tag, copies them into every node it creates, and
' calls CaricaQGFlag1OrganizzazioniPrimoValore once per row. That helper opens its own connection
' and reads only the first organization linked to the category. Both methods reuse existing
' children by matching the Guid in their Tag, updating the text instead of adding a duplicate, and
' turn a failed query into a red access-denied node of type Vuoto, which the next call removes.
' The outer method wraps the work in the hourglass cursor events and BeginUpdate/EndUpdate, and
' its Finally block restores both.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits UserControl

    'VARIABILI DI CLASSE-----------------------------------------------------------------

    'EVENTI DELLA CLASSE----------------------------------------------------------------

    Private Sub CaricaQGFlag1(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As New TreeNode
        Dim I As Long
        ' X holds the last child index during cleanup, then is the loop variable of the duplicate
        ' scan.
        Dim X As Long
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim ConfigLanlerix As ConfigurazioneLanleRix
        Dim VersioneDB As Version
        Dim Trovato As Boolean
        Dim NodoAltroFiglio As TreeNode
        Dim Conn As SqlConnection = Nothing
        Dim Comm As SqlCommand
        Dim Data As SqlDataReader = Nothing
        ' ExErrore flags a failed Open, ErroreDispositivo a failed query; either one skips the
        ' rest of the database work.
        Dim ExErrore As Boolean
        Dim ErroreDispositivo As Boolean
        Dim MsgErrore As String
        Dim strSQL As String
        Dim SIDQGFlag1 As Guid 'Codice univoco oggetti del programma
        Dim DescrizioneQGFlag1 As String
        Dim TotalRecord As Long
        Dim ProgressBar As Boolean
        ' Used only to build the connection string from the parent's server and database names.
        Dim spDB As New SP(ConnectionTimeOut_internal)

        'Indico che il nodo padre e' stato gia' aperto
        NodoPadre.Tag.NodoAperto = True

        ' Paired with MostraCursoreDefault in the Finally block, so the cursor is restored on
        ' every exit from the Try.
        RaiseEvent MostraCursoreClessidra()

        ' Paired with EndUpdate in the Finally block below, so it is reached even if reading the
        ' rows throws.
        Me.Albero.BeginUpdate()

        Try

        'Identifico i valori caratterizzanti del nodopadre
        NomeServer = NodoPadre.Tag.NomeServer
        ' These four values are copied into the Tag of every node created below, so that child
        ' nodes can connect to the same database.
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigLanlerix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase

        'Effettuo la pulitura dell'albero (Cancello tutti i nodi figli)
        If Not NodoPadre.FirstNode Is Nothing Then

            NodoAltroFiglio = NodoPadre.FirstNode

            'Conto gli elementi
            X = NodoPadre.LastNode.Index

            ' The number of iterations is fixed at the original child count, and the walk follows
            ' NextNode instead of indexes, so a removal does not skip a node. With children A
            ' (Vuoto), B and C, X = 2: at I = 0, A is saved, the cursor moves to B, and A is
            ' removed; I = 1 and I = 2 then visit B and C.
            For I = NodoPadre.FirstNode.Index To X
                'Inserisco in un nodo temporaneo
                NodoFiglio = NodoAltroFiglio

                'Se non e' l'ultimo passo al successivo
                If I <> X Then
                    ' Advancing before the Remove below keeps the cursor on a node that is still
                    ' in the tree; the check avoids moving past the last child.
                    NodoAltroFiglio = NodoAltroFiglio.NextNode
                End If

                'Cancello l'attuale nodo se e' di tipo vuoto
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.Vuoto Then
                    ' Only Vuoto placeholders, such as an earlier access-denied node, are removed;
                    ' category nodes stay and are reused by the Guid match below.
                    NodoFiglio.Remove()
                End If

            Next I

        End If

        'Apro la connessione al database
        Conn = New SqlClient.SqlConnection(spDB.StringaConnessione(NomeServer, NomeDatabase))

        ' A failed Open is recorded instead of thrown, so control reaches the message box at the
        ' end of the If and the Finally still runs.
        Try
            Conn.Open()
        Catch ex As System.Exception
            ExErrore = True
            MsgErrore = ex.Message
        End Try

        If Not ExErrore Then

            'Carico la progress bar ed inserisco il numero di record previsti
            If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then
                ' Remembers that the bar was shown, so the Finally block hides only a bar this
                ' call made visible.
                ProgressBar = True
                Me.ProgressBarCaricamentoDati_internal.Visible = True

                'Valuto l'ammontare della ProgressBar
                strSQL = "Select count(*) as NumeroRecord"
                ' count(*) returns one row, so the HasRows branch normally applies; the count only
                ' sizes the bar and is not used to limit the rows loaded.
                strSQL = strSQL & " from QueryRentadorQGFlag1"
                Comm = New SqlClient.SqlCommand(strSQL, Conn)

                Try
                    Data = Comm.ExecuteReader()
                Catch ex As System.Exception
                    ErroreDispositivo = True
                    MsgErrore = ex.Message
                End Try

                If Not ErroreDispositivo Then
                    With Data
                        If .HasRows Then
                            .Read()
                            'Imposto il maximum della progressbar
                            TotalRecord = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati_internal.Maximum = CInt(TotalRecord)
                        Else
                            'Se non ci sono record dichiaro maximum = 0
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the next ExecuteReader on the same
                        ' connection, because a SqlConnection allows one open reader at a time
                        ' unless MARS is enabled.
                        .Close()
                    End With
                Else
                    'Creo il primo nodo
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = System.Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                    'Definisco le immagini che il nodo deve prendere
                    NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
                    NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
                End If
            Else
                ' Without a progress bar the count query is skipped and the load runs directly.
                ProgressBar = False
                ErroreDispositivo = False
            End If

            'Carico la vista
            If Not ErroreDispositivo Then

                If ProgressBar Then
                    I = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = CInt(I)
                End If

                strSQL = "Select SIDQGFlag1, DescrizioneQGFlag1"
                strSQL = strSQL & " from QueryRentadorQGFlag1"
                strSQL = strSQL & " order by DescrizioneQGFlag1"
                Comm = New SqlClient.SqlCommand(strSQL, Conn)

                Try
                    Data = Comm.ExecuteReader()
                Catch ex As System.Exception
                    ErroreDispositivo = True
                    MsgErrore = ex.Message
                End Try

                If Not ErroreDispositivo Then
                    With Data
                        If .HasRows Then
                            While .Read()
                                If ProgressBar Then
                                    'Incremento la progressbar se al caricamento
                                    I = I + 1
                                    ' If more rows come back than were counted, Value stops at
                                    ' Maximum. With Maximum 3 and 5 rows it goes 1, 2, 3 and then
                                    ' stays at 3, so it never goes above Maximum, which
                                    ' ProgressBar rejects with an exception.
                                    If I <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = CInt(I)
                                    End If
                                End If

                                'Carico in locale i valori dei campi del record
                                SIDQGFlag1 = .GetGuid(0)
                                ' Trim keeps padding out of the node text.
                                DescrizioneQGFlag1 = Trim(.GetString(1))

                                'Visualizzo l'elemento cercando se vi e' gia'
                                'stato caricato in precedenza
                                NodoAltroFiglio = NodoPadre.FirstNode
                                'Imposto il controllo dell'esistenza ad inesistente
                                Trovato = False

                                ' With no children left after the cleanup, the first row is added
                                ' without a scan.
                                If NodoPadre.FirstNode Is Nothing Then
                                    'Creo il primo nodo
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneQGFlag1)
                                    ' Tag is typed Object, so the members below are set by late
                                    ' binding; each name must exist on TipoNodo or the assignment
                                    ' fails at run time.
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CategoriaFlag)
                                    'Definisco la struttura del Tag
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDatabase
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigLanlerix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDB
                                    ' This Guid is the key for the duplicate scan on later loads
                                    ' and the query parameter used by
                                    ' CaricaQGFlag1OrganizzazioniPrimoValore.
                                    NodoFiglio.Tag.SIDQGFlag1 = SIDQGFlag1
                                    'Definisco le immagini che il nodo deve prendere
                                    NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_QG_FLAG)
                                    NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_QG_FLAG)
                                Else
                                    'Conto gli elementi
                                    For X = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        'Verifico se il nodo e' presente
                                        If NodoAltroFiglio.Tag.SIDQGFlag1.ToString = SIDQGFlag1.ToString Then
                                            'Il nodo e' presente
                                            Trovato = True
                                            ' Guids are compared through ToString, which gives the
                                            ' same text for equal values. The scan does not stop
                                            ' at a match, so if several children share a Guid, the
                                            ' last one becomes NodoFiglio.
                                            NodoFiglio = NodoAltroFiglio
                                            NodoFiglio.Text = DescrizioneQGFlag1
                                        End If

                                        ' On the last iteration NextNode returns Nothing, which is
                                        ' harmless because the loop ends there.
                                        NodoAltroFiglio = NodoAltroFiglio.NextNode
                                    Next X

                                    'Se il nodo non e' stato trovato lo creo
                                    If Not Trovato Then
                                        ' Nodes added for earlier rows of this reader are included
                                        ' in later scans, so a Guid repeated in the view updates
                                        ' that node instead of adding another.
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizioneQGFlag1)
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CategoriaFlag)
                                        'Definisco la struttura del Tag
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDatabase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigLanlerix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDB
                                        NodoFiglio.Tag.SIDQGFlag1 = SIDQGFlag1
                                        'Definisco le immagini che il nodo deve prendere
                                        NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_QG_FLAG)
                                        NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_QG_FLAG)
                                    End If

                                End If

                                ' Runs for every row, whether the node was found or new, so each
                                ' category's organization child is refreshed. Each call opens a
                                ' further connection while this reader is still open.
                                CaricaQGFlag1OrganizzazioniPrimoValore(NodoFiglio)

                            End While
                        End If
                        .Close()
                    End With
                Else
                    'Creo il primo nodo
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = System.Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                    'Definisco le immagini che il nodo deve prendere
                    NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
                    NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
                End If
            End If

        Else
            ' Shown only when Open failed; the tree then keeps its previous non-Vuoto children.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MsgErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
            If ProgressBar Then
                Me.ProgressBarCaricamentoDati_internal.Visible = False
            End If

            ' Data may already have been closed by the With blocks; it is still Nothing when no
            ' query ran.
            If Not Data Is Nothing Then Data.Close()
            If Not Conn Is Nothing Then Conn.Close()

            ' Repaints the tree once, after all nodes were removed, added or renamed.
            Me.Albero.EndUpdate()

            RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' Gives a category node at most one organization child, the first organization by description
    ''' linked to its SIDQGFlag1. It needs a node whose Tag already holds server, database,
    ''' configuration, version and SIDQGFlag1, as set by CaricaQGFlag1. It has no cursor or
    ''' BeginUpdate handling of its own and runs inside the caller's.
    ''' </summary>
    Private Sub CaricaQGFlag1OrganizzazioniPrimoValore(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim ConfigLanlerix As ConfigurazioneLanleRix
        Dim VersioneDB As Version
        Dim Indice As Integer
        Dim Trovato As Boolean
        Dim NodoAltroFiglio As TreeNode
        Dim Conn As SqlConnection
        Dim Comm As SqlCommand
        Dim Data As SqlDataReader = Nothing
        Dim ExErrore As Boolean
        Dim ErroreDispositivo As Boolean
        Dim MsgErrore As String
        Dim strSQL As String
        Dim SIDQGFlag1 As Guid 'Codice univoco oggetti del programma
        Dim SIDOrganizzazione As Guid
        Dim DescrizioneOrganizzazione As String
        Dim spDB As New SP(ConnectionTimeOut_internal)

        'Identifico i valori caratterizzanti del nodopadre
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigLanlerix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase

        'Elimino eventuali nodi di accesso negato
        For Indice = NodoPadre.Nodes.Count - 1 To 0 Step -1
            ' Walking backwards keeps the indexes of children not yet visited valid after a
            ' removal; a forward loop would skip the node that follows each removed one.
            If NodoPadre.Nodes(Indice).Tag.TipoNodo = TipoNodoAlberoStruttura.Vuoto Then
                NodoPadre.Nodes(Indice).Remove()
            End If
        Next

        'Apro la connessione al database
        Conn = New SqlClient.SqlConnection(spDB.StringaConnessione(NomeServer, NomeDatabase))

        Try
            Conn.Open()
        Catch ex As System.Exception
            ExErrore = True
            MsgErrore = ex.Message
        End Try

        If Not ExErrore Then

            ' The Finally block closes the reader and the connection even when reading a row
            ' throws; that exception still reaches the caller.
            Try
            strSQL = "Select QueryRentadorQGFlag1Componenti.SIDQGFlag1 as SIDQGFlag1,"
            strSQL = strSQL & " QueryRentadorQGFlag1Componenti.SIDOrganizzazione as SIDOrganizzazione,"
            strSQL = strSQL & " Organizzazioni.DescrizioneOrganizzazione as DescrizioneOrganizzazione"
            strSQL = strSQL & " from QueryRentadorQGFlag1Componenti"
            strSQL = strSQL & " inner join Organizzazioni"
            strSQL = strSQL & "   on QueryRentadorQGFlag1Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            strSQL = strSQL & " where SIDQGFlag1 = @SIDQGFlag1"
            strSQL = strSQL & " order by Organizzazioni.DescrizioneOrganizzazione"

            Comm = New SqlClient.SqlCommand(strSQL, Conn)
            ' The Guid is sent as its string form, and SQL Server converts it back to compare it
            ' with the SIDQGFlag1 column.
            Comm.Parameters.AddWithValue("@SIDQGFlag1", NodoPadre.Tag.SIDQGFlag1.ToString)

            Try
                Data = Comm.ExecuteReader()
            Catch ex As System.Exception
                ErroreDispositivo = True
                MsgErrore = ex.Message
            End Try

            If Not ErroreDispositivo Then
                With Data
                    ' Only the first row is read, so at most one organization is added per call.
                    ' When the category has no linked organizations, nothing is added and existing
                    ' non-Vuoto children stay as they are.
                    If .HasRows Then
                        'Leggo solo il primo valore
                        .Read()
                        'Carico in locale i valori dei campi del record
                        SIDQGFlag1 = .GetGuid(0)
                        SIDOrganizzazione = .GetGuid(1)
                        ' The ordinals follow the select list: 0 category, 1 organization, 2
                        ' description. A NULL description makes GetString throw.
                        DescrizioneOrganizzazione = Trim(.GetString(2))

                        'Visualizzo l'elemento cercando se vi e' gia'
                        'stato caricato in precedenza
                        NodoAltroFiglio = NodoPadre.FirstNode
                        'Imposto il controllo dell'esistenza ad inesistente
                        Trovato = False

                        ' Same reuse rule as the category level, but matched on SIDOrganizzazione,
                        ' so a renamed organization updates its existing node.
                        If NodoPadre.FirstNode Is Nothing Then
                            'Creo il primo nodo
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                            ' This node carries both Guids, identifying the organization and the
                            ' category it belongs to.
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ComponenteCategoriaFlag)
                            'Definisco la struttura del Tag
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDataBase = NomeDatabase
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigLanlerix
                            NodoFiglio.Tag.VersioneDataBase = VersioneDB
                            NodoFiglio.Tag.SIDQGFlag1 = SIDQGFlag1
                            NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                            'Definisco le immagini che il nodo deve prendere
                            NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                            NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                        Else
                            'Conto gli elementi
                            For Indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                'Verifico se il nodo e' presente
                                If NodoAltroFiglio.Tag.SIDOrganizzazione.ToString = SIDOrganizzazione.ToString Then
                                    'Il nodo e' presente
                                    Trovato = True
                                    NodoFiglio = NodoAltroFiglio
                                    NodoFiglio.Text = DescrizioneOrganizzazione
                                End If

                                ' NextNode becomes Nothing only after the last child, when the
                                ' loop ends.
                                NodoAltroFiglio = NodoAltroFiglio.NextNode
                            Next Indice

                            'Se il nodo non e' stato trovato lo creo
                            If Not Trovato Then
                                ' A first organization different from the one shown earlier is
                                ' added next to the old node, which is left in place.
                                NodoFiglio = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ComponenteCategoriaFlag)
                                'Definisco la struttura del Tag
                                NodoFiglio.Tag.NomeServer = NomeServer
                                NodoFiglio.Tag.NomeDataBase = NomeDatabase
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigLanlerix
                                NodoFiglio.Tag.VersioneDataBase = VersioneDB
                                NodoFiglio.Tag.SIDQGFlag1 = SIDQGFlag1
                                NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                'Definisco le immagini che il nodo deve prendere
                                NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                            End If

                        End If

                    End If
                    .Close()
                End With
            Else
                'Creo il primo nodo
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = System.Drawing.Color.Red
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                'Definisco le immagini che il nodo deve prendere
                NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
            End If

            Finally
                If Not Data Is Nothing Then Data.Close()
                'Chiudo la connessione al database
                Conn.Close()
            End Try

        Else
            ' This method runs once per category row, so if Open keeps failing here, a message
            ' appears for each category.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MsgErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

End Class
