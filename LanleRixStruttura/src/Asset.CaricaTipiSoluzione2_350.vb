' Fills a TreeView with the TipiSoluzione2 rows that belong to one organization and one
' TipiSoluzione1 entry. Both keys, along with the server, database, configuration and database
' version, are read from the parent node's Tag. CaricaTipiSoluzione2_350PrimoValore reads only the
' first row in description order and adds or refreshes that single child. CaricaTipiSoluzione2_350
' marks the parent as opened, removes its temporary children, loads every row with an optional
' progress bar and passes each resulting node to CaricaTipiSoluzione3_350PrimoValore. Both methods
' match existing children by SIDTipoSoluzione2, so a repeated load renames nodes instead of
' duplicating them, while a failing query adds a red NodoTemporaneo node and a failing connection
' only shows a message box.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl
#Region "******************************** VARIABILI LOCALI ********************************"

#End Region



#Region "******************* ROUTINE PER LA CONFIGURAZIONE DELLE PROPIETA' DEL CONTROLLO ******************"

#End Region

#Region "****************************** CREAZIONE NODI *******************************************"
    ''' <summary>
    ''' Adds or refreshes only the first TipiSoluzione2 row, in description order, under NodoPadre,
    ''' and never reads the other rows. NodoPadre.Tag is an Object, so every member read from it is
    ''' resolved at run time, and a Tag without these members fails at that point. When the query
    ''' returns no rows, the parent's children are left untouched.
    ''' </summary>
    Private Sub CaricaTipiSoluzione2_350PrimoValore(ByRef NodoPadre As TreeNode)
        Dim ClasseStoredProcedures As New SP(ConnectionTimeOut_internal)
        Dim NodoAlbero As New TreeNode
        Dim NodoCorrente As TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim ContatoreNodi As Integer
        Dim NodoTrovato As Boolean
        Dim ConnessioneDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim RecordDalDB As SqlDataReader = Nothing
        Dim ErroreProvenienteDalDataBase As Boolean
        Dim StringaErrore As String = ""
        Dim StringaSQL As String
        Dim SIDOrganizzazione As Guid
        Dim SIDTipoSoluzione1 As Guid
        Dim SIDTipoSoluzione2 As Guid
        Dim DescrizioneTipoSoluzione2 As String

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase()
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = CType(NodoPadre.Tag.SIDOrganizzazione, Guid)
        SIDTipoSoluzione1 = CType(NodoPadre.Tag.SIDTipoSoluzione1, Guid)

        'APERTURA DI UNA CONNESSIONE AL DATABASE
        ConnessioneDatabase = New SqlConnection(ClasseStoredProcedures.StringaConnessione(NomeServer, NomeDataBase))
        ' An Open failure is caught and held in the flag, then reported through the message box at
        ' the end, so no query is attempted on a connection that did not open.
        Try
            ConnessioneDatabase.Open()
        Catch ECCEZIONE As Exception
            ErroreProvenienteDalDataBase = True
            StringaErrore = ECCEZIONE.Message
        End Try

        If ErroreProvenienteDalDataBase = False Then
            ' The Finally below closes the connection only on this path, where Open succeeded; the
            ' reader itself is closed first by .Close() inside the With block.
            Try

            ' Both filters are sent as parameters, and the ordering decides which row counts as
            ' the first value.
            StringaSQL = "Select SIDTipoSoluzione2, DescrizioneTipoSoluzione2"
            StringaSQL &= " from TipiSoluzione2"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            StringaSQL &= " order by DescrizioneTipoSoluzione2"

            Comando = New SqlCommand(StringaSQL, ConnessioneDatabase)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
            Try
                RecordDalDB = Comando.ExecuteReader
            Catch ECCEZIONE As Exception
                ErroreProvenienteDalDataBase = True
                StringaErrore = ECCEZIONE.Message
            End Try

            If ErroreProvenienteDalDataBase = False Then
                With RecordDalDB
                    ' Only one Read is done, so when several rows match, just the one with the
                    ' lowest description is shown.
                    If .HasRows() Then
                        .Read()
                        SIDTipoSoluzione2 = .GetGuid(0)
                        ' The description is trimmed before it becomes node text, so padding
                        ' stored in the column does not reach the tree.
                        DescrizioneTipoSoluzione2 = Trim(.GetString(1))

                        NodoCorrente = NodoPadre.FirstNode
                        NodoTrovato = False

                        ' With no children the row is added directly; otherwise the children are
                        ' searched first, so that an existing node with the same GUID is reused
                        ' instead of duplicated.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoAlbero = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione2)
                            ' The new Tag gets the parent's context plus its own
                            ' SIDTipoSoluzione2, so a loader given this node as parent can read
                            ' the same members that are read at the top of these methods.
                            NodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione2)
                            NodoAlbero.Tag.NomeServer = NomeServer
                            NodoAlbero.Tag.NomeDataBase = NomeDataBase
                            NodoAlbero.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoAlbero.Tag.VersioneDataBase = VersioneDataBase
                            NodoAlbero.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoAlbero.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1
                            NodoAlbero.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2
                            ' The same image key is used for both the normal and the selected
                            ' state; IndexOfKey returns -1 when the key is not in the list.
                            NodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                            NodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                        Else
                            ' The counter only bounds the walk, while NodoCorrente moves by
                            ' NextNode, so each child is visited exactly once. There is no exit on
                            ' a match, so every child with this GUID is renamed and NodoAlbero
                            ' ends on the last of them. Example: for children with GUIDs A and B
                            ' and a row with GUID B, the second child is renamed and NodoTrovato
                            ' becomes True.
                            For ContatoreNodi = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Each child's Tag is read late-bound and converted to Guid, so
                                ' every child present here needs a Tag that exposes
                                ' SIDTipoSoluzione2.
                                If CType(NodoCorrente.Tag.SIDTipoSoluzione2, Guid) = SIDTipoSoluzione2 Then
                                    NodoTrovato = True
                                    NodoAlbero = NodoCorrente
                                    NodoAlbero.Text = DescrizioneTipoSoluzione2
                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next
                            ' A node is added only when no child matched, with the same setup as
                            ' in the empty-parent case.
                            If NodoTrovato = False Then
                                NodoAlbero = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione2)
                                NodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione2)
                                NodoAlbero.Tag.NomeServer = NomeServer
                                NodoAlbero.Tag.NomeDataBase = NomeDataBase
                                NodoAlbero.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoAlbero.Tag.VersioneDataBase = VersioneDataBase
                                NodoAlbero.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoAlbero.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1
                                NodoAlbero.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2
                                NodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                                NodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                            End If
                        End If
                    End If
                    ' The reader is closed before the Finally closes the connection that it was
                    ' reading from.
                    .Close()
                End With

            Else
                ' When the query fails, a red ACCESSO_NEGATO child is shown instead of data. It is
                ' tagged NodoTemporaneo, so CaricaTipiSoluzione2_350 removes it the next time it
                ' runs on this parent.
                NodoAlbero = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoAlbero.ForeColor = Color.Red
                NodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoTemporaneo)
                NodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                NodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
            End If
            Finally
            ConnessioneDatabase.Close()
            End Try
        Else
            ' This branch runs only when Open failed; nothing is added to the tree, and
            ' StringaErrore carries the exception text.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & StringaErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Loads every TipiSoluzione2 row for the parent's organization and TipiSoluzione1 entry,
    ''' reusing children that already carry the same GUID and adding the rest. The body runs between
    ''' BeginUpdate and EndUpdate with the hourglass event raised. The Finally block restores the
    ''' tree, the cursor, the connection and the progress bar even when an exception escapes.
    ''' </summary>
    Private Sub CaricaTipiSoluzione2_350(ByRef NodoPadre As TreeNode)
        Dim ClasseStoredProcedures As New SP(ConnectionTimeOut_internal)
        Dim NodoAlbero As New TreeNode
        Dim NodoCorrente As TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim NumeroNodo As Long
        Dim ContatoreNodi As Long
        Dim IndiceUltimoNodo As Long
        Dim NodoTrovato As Boolean
        Dim ConnessioneDatabase As SqlConnection
        Dim Comando As SqlCommand
        Dim RecordDalDB As SqlDataReader = Nothing
        Dim ErroreProvenienteDalDataBase As Boolean
        Dim StringaErrore As String = ""
        Dim StringaSQL As String
        Dim SIDOrganizzazione As Guid
        Dim SIDTipoSoluzione1 As Guid
        Dim SIDTipoSoluzione2 As Guid
        Dim DescrizioneTipoSoluzione2 As String
        Dim NumeroRecordRestituiti As Long
        Dim EsisteProgressBar As Boolean

        '---------------------------------------------------------------------------------------------
        'IN QUESTO PRIMO BLOCCO INDICO CHE IL NODO PADRE RISULTA ESPANSO
        'VERRA' UTILIZZATO DALLE ROUTINE DI CREAZIONE NODI PER VERIFICARE SE 
        'L'UTENTE E' VISUALIZZATORE DI NODI FIGLIO O MENO
        NodoPadre.Tag.NodoAperto = True
        '---------------------------------------------------------------------------------------------

        RaiseEvent MostraCursoreClessidra()
        ' BeginUpdate is called before the Try, so that the EndUpdate in Finally always pairs with
        ' it.
        Albero.BeginUpdate()
        Try

        'RECUPERO I VALORI DALLA VARIABILE DEL NODO
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = CType(NodoPadre.Tag.SIDOrganizzazione, Guid)
        SIDTipoSoluzione1 = CType(NodoPadre.Tag.SIDTipoSoluzione1, Guid)

        'NELL'EVENTUALITA' RIENTRO ED ESISTANO NODI PRECEDENTEMENTE
        'CHIUSI, ELIMINO I NODI TEMPORANEI CREATI IN PRECEDENZA NEL
        'MOMENTO DI CHIUSURA DEL NODO PADRE CORRENTE
        If Not NodoPadre.FirstNode Is Nothing Then
            ' NodoCorrente is moved to the next sibling before NodoAlbero may be removed, so the
            ' walk never depends on a node that has just left the collection. The last index is
            ' captured up front because removals shrink the collection. Example: children Temp, X
            ' and Temp at indexes 0 to 2 give three passes, which remove both Temp nodes and keep
            ' X.
            NodoCorrente = NodoPadre.FirstNode
            IndiceUltimoNodo = NodoPadre.LastNode.Index
            For NumeroNodo = NodoPadre.FirstNode.Index To IndiceUltimoNodo
                NodoAlbero = NodoCorrente
                ' On the last pass there is no further sibling, so NodoCorrente is left where it
                ' is.
                If NumeroNodo <> IndiceUltimoNodo Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                ' Only NodoTemporaneo children are dropped, such as earlier ACCESSO_NEGATO nodes;
                ' real type-2 nodes stay and are matched by GUID further down.
                If NodoAlbero.Tag.TipoNodo = TipoNodoAlberoStruttura.NodoTemporaneo Then
                    NodoAlbero.Remove()
                End If
            Next
        End If

        'APERTURA DI UNA CONNESSIONE AL DATABASE
        ConnessioneDatabase = New SqlConnection(ClasseStoredProcedures.StringaConnessione(NomeServer, NomeDataBase))
        ' An Open error is held in the flag, and the Finally block still calls Close, which does
        ' nothing on a connection that never opened.
        Try
            ConnessioneDatabase.Open()
        Catch ECCEZIONE As Exception
            ErroreProvenienteDalDataBase = True
            StringaErrore = ECCEZIONE.Message
        End Try


        '*******************************************************************************************************************************************************************************************
        If ErroreProvenienteDalDataBase = False Then

            'IN QUESTA PRIMA SEZIONE DI GESTIONE PROGRESSBAR EFFETTUO 
            'LA VERIFICA DELL'AVVENUTO POSIZIONAMENTO DEL CONTROLLO 
            'DA PARTE DELL'UTENTE E SE IMPOSTATO EFFETTUO IL CARICAMENTO
            '--------------------------------------------------------------
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ' The count query only sizes the progress bar, so it is skipped entirely when no
                ' bar has been assigned to the control.
                EsisteProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                StringaSQL = "Select count(*) as NumeroRecord"
                StringaSQL &= " from TipiSoluzione2"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                Comando = New SqlCommand(StringaSQL, ConnessioneDatabase)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                Try
                    RecordDalDB = Comando.ExecuteReader
                Catch ECCEZIONE As Exception
                    ErroreProvenienteDalDataBase = True
                    StringaErrore = ECCEZIONE.Message
                End Try

                If Not ErroreProvenienteDalDataBase Then
                    ' COUNT(*) without grouping always returns one row, so the Else branch only
                    ' guards the reader; a Maximum of 0 keeps the later increments from moving the
                    ' bar.
                    If RecordDalDB.HasRows() Then
                        RecordDalDB.Read()
                        NumeroRecordRestituiti = RecordDalDB.GetInt32(0)
                        ' Example: with 3 matching rows Maximum becomes 3, and the loop below sets
                        ' Value to 1, 2 and 3.
                        ProgressBarCaricamentoDati_internal.Maximum = NumeroRecordRestituiti
                    Else
                        ProgressBarCaricamentoDati_internal.Maximum = 0
                    End If
                    RecordDalDB.Close()
                Else
                    ' If the count fails, the flag stays True, so the main query below is skipped
                    ' and only this temporary node is shown.
                    NodoAlbero = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoAlbero.ForeColor = Color.Red
                    NodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoTemporaneo)
                    NodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                    NodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                End If
            Else
                EsisteProgressBar = False
                ' Without a bar the flag is already False here, because this branch is reached
                ' only when Open succeeded.
                ErroreProvenienteDalDataBase = False
            End If


            If ErroreProvenienteDalDataBase = False Then
                If EsisteProgressBar = True Then
                    'IN QUESTA PRIMA SEZIONE DI GESTIONE PROGRESSBAR 
                    'RESETTO IL VALORE DELLA BARRA FACENDOLA ALLINEARE CON 
                    'L'INIZIO DELL'AREA DI VISUALIZZAZIONE
                    ContatoreNodi = 0
                    ' Value starts at 0, so the bar fills from empty on every expansion.
                    ProgressBarCaricamentoDati_internal.Value = ContatoreNodi
                End If

                StringaSQL = "Select SIDTipoSoluzione2, DescrizioneTipoSoluzione2"
                StringaSQL &= " from TipiSoluzione2"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
                StringaSQL &= " order by DescrizioneTipoSoluzione2"

                Comando = New SqlCommand(StringaSQL, ConnessioneDatabase)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1)
                Try
                    RecordDalDB = Comando.ExecuteReader
                Catch ECCEZIONE As Exception
                    ErroreProvenienteDalDataBase = True
                    StringaErrore = ECCEZIONE.Message
                End Try

                If ErroreProvenienteDalDataBase = False Then
                    With RecordDalDB
                        If .HasRows() Then
                            While .Read()

                                If EsisteProgressBar = True Then
                                    'IN QUESTA SECONDA SEZIONE DI GESTIONE PROGRESSBAR 
                                    'INCREMENTO IL CONTATORE DEGLI ELEMENTI ESAMINATI DEL FILTRO:
                                    'Affinchè Progressbar vada a fine corsa verifico che il valore incrementale non superi il valore del massimo
                                    'del controllo, questo perchè le modifiche degli elementi avvenute da parte di altri utenti possono aggiungere
                                    'a run time elementi ai gruppi che inizialmente risultavano meno
                                    ContatoreNodi = ContatoreNodi + 1
                                    ' Example: if Maximum is 3 and 4 rows are read, the fourth
                                    ' pass leaves Value at 3, since setting Value above Maximum
                                    ' would throw an ArgumentOutOfRangeException.
                                    If ContatoreNodi <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = ContatoreNodi
                                    End If
                                End If

                                SIDTipoSoluzione2 = .GetGuid(0)
                                DescrizioneTipoSoluzione2 = Trim(.GetString(1))

                                ' The child search restarts from the first child for every row, so
                                ' its cost grows with the number of rows times the number of
                                ' children.
                                NodoCorrente = NodoPadre.FirstNode
                                NodoTrovato = False

                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoAlbero = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione2)
                                    NodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione2)
                                    NodoAlbero.Tag.NomeServer = NomeServer
                                    NodoAlbero.Tag.NomeDataBase = NomeDataBase
                                    NodoAlbero.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoAlbero.Tag.VersioneDataBase = VersioneDataBase
                                    NodoAlbero.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoAlbero.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1
                                    NodoAlbero.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2
                                    NodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                                    NodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                                Else
                                    ' This is the same walk as in the first-value loader: there is
                                    ' no exit on a match, so every child with this GUID is renamed
                                    ' and the last one becomes NodoAlbero.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If CType(NodoCorrente.Tag.SIDTipoSoluzione2, Guid) = SIDTipoSoluzione2 Then
                                            NodoTrovato = True
                                            NodoAlbero = NodoCorrente
                                            NodoAlbero.Text = DescrizioneTipoSoluzione2
                                        End If
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next
                                    If NodoTrovato = False Then
                                        NodoAlbero = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione2)
                                        NodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione2)
                                        NodoAlbero.Tag.NomeServer = NomeServer
                                        NodoAlbero.Tag.NomeDataBase = NomeDataBase
                                        NodoAlbero.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoAlbero.Tag.VersioneDataBase = VersioneDataBase
                                        NodoAlbero.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoAlbero.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1
                                        NodoAlbero.Tag.SIDTipoSoluzione2 = SIDTipoSoluzione2
                                        NodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                                        NodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2)
                                    End If
                                End If
                                ' Every type-2 node, whether newly added or reused, is passed to
                                ' CaricaTipiSoluzione3_350PrimoValore before the next row is read.
                                CaricaTipiSoluzione3_350PrimoValore(NodoAlbero)
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' When the main query fails, the red temporary node is added alongside any
                    ' real children kept from earlier loads.
                    NodoAlbero = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoAlbero.ForeColor = Color.Red
                    NodoAlbero.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoTemporaneo)
                    NodoAlbero.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                    NodoAlbero.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                End If
            End If

        Else
            ' This branch runs only when Open failed; no node is added, and the message box shows
            ' the exception text held in StringaErrore.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & StringaErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' ConnessioneDatabase is still Nothing if an exception came before it was created, for
        ' example from a late-bound Tag read, hence the check.
        If Not ConnessioneDatabase Is Nothing Then ConnessioneDatabase.Close()

        ' The bar is hidden only when this call made it visible.
        If EsisteProgressBar Then
            'IN QUESTA FINALE SEZIONE DI GESTIONE PROGRESSBAR 
            'EFFETTUO IL RESET VISUALE DELLA PROGRESSSBAR 
            '--------------------------------------------------------------
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' EndUpdate and the default-cursor event run on every exit, matching the BeginUpdate and
        ' the hourglass event raised before the Try.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub


#End Region

End Class
