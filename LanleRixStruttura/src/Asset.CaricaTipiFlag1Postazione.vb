Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

#End Region

#Region "Dichiarazioni"

#End Region


#Region "Routine di servizio"

    ''' <summary>
    ''' Adds or relabels only the default flag node, the row whose SID is GUID_SISTEMA, under
    ''' NodoPadre. Unlike the full load it removes no children, shows no progress bar, raises no
    ''' cursor events and does not wrap the changes in BeginUpdate.
    ''' </summary>
    Private Sub CaricaTipiFlag1PostazionePrimoValore(ByRef NodoPadre As TreeNode)
        '-----------------------------------------------------------------------
        ' Routine per il caricamento del primo valore dei tipi flag1postazione.
        ' Riceve come parametro il nodo a cui collegare gli asset.
        ' 08-02-07
        '-----------------------------------------------------------------------

        Dim Figlio As New TreeNode
        Dim ConnessioneDB As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim StringaSql As String
        Dim DataReader As SqlDataReader
        Dim ErroreAperturaConnessione As Boolean
        Dim DescrizioneErrore As String
        Dim ErroreSql As Boolean
        Dim SIDFlag1Postazione As Guid
        Dim Descrizione As String
        Dim Nodo As TreeNode
        Dim NodoGiaPresente As Boolean
        Dim I As Integer
        Dim SIDOrganizzazione As Guid
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim Sp As SP
        '-----------------------------------------------------------------------

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'Recupero dell'organizzazione
        SIDOrganizzazione = CType(NodoPadre.Tag.SIDOrganizzazione, Guid)

        Sp = New SP(ConnectionTimeOut_internal)

        'Preparo la stringa di connessione
        ConnessioneDB = New SqlConnection(Sp.StringaConnessione(NomeServer, NomeDataBase))

        'Apro la connessione
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreAperturaConnessione = True
            DescrizioneErrore = ex.Message
        End Try

        If Not ErroreAperturaConnessione Then
            Try

            'Connessione al db OK: preparo la stringa sql
            StringaSql = "Select SIDFlag1Postazione, DescrizioneFlag1Postazione"
            StringaSql = StringaSql & " from TipiFlag1Postazione"
            StringaSql = StringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSql = StringaSql & "   and SIDFlag1Postazione = @SIDFlag1Postazione"    'DEFAULT
            ComandoSql = New SqlCommand(StringaSql, ConnessioneDB)
            ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoSql.Parameters.AddWithValue("@SIDFlag1Postazione", FunzioniRentador.GUID_SISTEMA)

            'Invio il comando
            Try
                DataReader = ComandoSql.ExecuteReader
            Catch ex As Exception
                ErroreSql = True
                DescrizioneErrore = ex.Message
            End Try

            'Se non ci sono errori leggo il risultato
            If Not ErroreSql Then

                With DataReader

                    ' With no default row nothing is added and any existing children are left as
                    ' they are.
                    If .HasRows Then
                        'Leggo il risulato
                        .Read()

                        SIDFlag1Postazione = .GetGuid(0)
                        Descrizione = Trim(.GetString(1))
                        ' The WHERE clause pins the SID to GUID_SISTEMA, so any row read here gets
                        ' the resource label in place of the stored description.
                        If SIDFlag1Postazione = FunzioniRentador.GUID_SISTEMA Then
                            Descrizione = My.Resources.Flag_non_definito
                        End If

                        'Aggiungo il nodo all'albero
                        Nodo = NodoPadre.FirstNode
                        NodoGiaPresente = False
                        If NodoPadre.FirstNode Is Nothing Then
                            'Se non ci sono nodi figli aggiungo il nuovo nodo
                            Figlio = NodoPadre.Nodes.Add(Descrizione)
                            ' The child's Tag repeats the parent's context and adds its own SID,
                            ' which the duplicate check reads on later loads.
                            Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag1Postazione)
                            Figlio.Tag.NomeServer = NomeServer
                            Figlio.Tag.NomeDataBase = NomeDataBase
                            Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Figlio.Tag.VersioneDataBase = VersioneDataBase
                            Figlio.Tag.SIDOrganizzazione = SIDOrganizzazione
                            Figlio.Tag.SIDFlag1Postazione = SIDFlag1Postazione
                            Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                            Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                        Else
                            'Se ci sono nodi figli effettuo il controllo sulla presenza del nodo
                            'che sto aggiungendo. In tal caso procedo alla sola modifica dell'etichetta.
                            For I = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If Nodo.Tag.SIDFlag1Postazione.ToString = SIDFlag1Postazione.ToString Then
                                    NodoGiaPresente = True
                                    Figlio = Nodo
                                    Figlio.Text = Descrizione
                                End If
                                'passo al Nodo Successivo
                                Nodo = Nodo.NextNode
                            Next
                            If Not NodoGiaPresente Then
                                Figlio = NodoPadre.Nodes.Add(Descrizione)
                                Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag1Postazione)
                                Figlio.Tag.NomeServer = NomeServer
                                Figlio.Tag.NomeDataBase = NomeDataBase
                                Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Figlio.Tag.VersioneDataBase = VersioneDataBase
                                Figlio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                Figlio.Tag.SIDFlag1Postazione = SIDFlag1Postazione
                                Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                                Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                            End If
                        End If
                    End If

                    'Chiudo il recordset
                    .Close()

                End With
            Else
                'Segnalo che non si dispone dell'autorizzazione ad accedere ai dati
                Figlio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Figlio.ForeColor = Color.Red
                ' Any exception from ExecuteReader lands here, not only a permission error; the
                ' AccessoNegato type lets the next full load remove this node.
                Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
            End If

            Finally
            'Chiudo la connessione
            ConnessioneDB.Close()
            End Try

        Else
            'Segnalo l'errore di connessione al database
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Full load of the organisation's flag types under NodoPadre. Existing flag nodes are matched
    ''' by SID and relabelled, new ones appended, and earlier access-denied nodes removed first.
    ''' Failures inside the Try blocks become flags; the Finally closes the connection and
    ''' reaches EndUpdate and MostraCursoreDefault on every path.
    ''' </summary>
    Private Sub CaricaTipiFlag1Postazione(ByRef NodoPadre As TreeNode)
        '-----------------------------------------------------------------------
        ' Routine per il caricamento dei tipi flag1postazione
        ' Riceve come parametro il nodo a cui collegare gli asset.
        ' 09-03-06
        '-----------------------------------------------------------------------

        Dim Figlio As New TreeNode
        Dim ConnessioneDB As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim StringaSql As String
        Dim DataReader As SqlDataReader
        Dim ErroreAperturaConnessione As Boolean
        Dim DescrizioneErrore As String
        Dim ErroreSql As Boolean
        Dim SIDFlag1Postazione As Guid
        Dim Descrizione As String
        Dim Nodo As TreeNode
        Dim NodoGiaPresente As Boolean
        Dim I As Long
        Dim UltimoIndice As Long
        Dim NumeroRecord As Long
        Dim SIDOrganizzazione As Guid
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim CaricamentoConBarraAvanzamento As Boolean
        Dim Sp As SP
        '-----------------------------------------------------------------------

        'Segnalo che il nodo è stato aperto
        NodoPadre.Tag.NodoAperto = True

        'Segnalo che è in corso il caricamento dati
        RaiseEvent MostraCursoreClessidra()

        'Prima di iniziare tale operazione lascio aggiornare
        'l'albero, dopo di che procedo al caricamento dei figli.
        Albero.BeginUpdate()
        Try

        'Il caricamento del filtro prevede di aggiornare un nodo
        'dell'albero che è provvisto di Tag specifico.
        'Recupero quindi le informazioni all'interno del tag
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' The Tag is late-bound: it must expose the members read above, and SIDOrganizzazione must
        ' convert to Guid, or a runtime error is raised before any connection is opened.
        SIDOrganizzazione = CType(NodoPadre.Tag.SIDOrganizzazione, Guid)

        Sp = New SP(ConnectionTimeOut_internal)

        'Prima di ricaricare i dati aggiornati è necessario
        'procedere alla cancellazione di eventuali nodi di
        'accesso negato caricati precedentemente
        If NodoPadre.FirstNode IsNot Nothing Then
            ' Nodo is advanced before Figlio is removed, because a removed node is no longer
            ' linked to its siblings. UltimoIndice is read once, so the loop makes one pass per
            ' original child even though removals shift the indices: children at 0..3 give four
            ' passes.
            Nodo = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index
            For I = NodoPadre.FirstNode.Index To UltimoIndice
                Figlio = Nodo
                If I <> UltimoIndice Then
                    'passo al Nodo Successivo
                    Nodo = Nodo.NextNode
                End If
                ' Only AccessoNegato nodes are removed. Flag nodes stay and are relabelled by SID
                ' below; a node whose row no longer exists is left in the tree.
                If Figlio.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                    'Cancello il nodo se non sarà rielaborato nuovamente.
                    Figlio.Remove()
                End If
            Next
        End If

        'Preparo la stringa di connessione
        ConnessioneDB = New SqlConnection(Sp.StringaConnessione(NomeServer, NomeDataBase))

        'Apro la connessione
        Try
            ' A failed Open adds no child node; the error text is only shown in the message box
            ' further down.
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreAperturaConnessione = True
            DescrizioneErrore = ex.Message
        End Try

        If Not ErroreAperturaConnessione Then

            'Connessione al db OK: preparo la stringa sql
            '
            'Segnalo se verrà effettuato il caricamento con barra di avanzamento
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then

                ' The bar is used only when one was assigned; its range comes from a separate
                ' count query on the same connection.
                CaricamentoConBarraAvanzamento = True

                'Visualizzo la barra d'avanzamento
                ProgressBarCaricamentoDati_internal.Visible = True

                'Procedo al recupero del numero di record
                StringaSql = "Select count(*) as NumeroRecord"
                StringaSql = StringaSql & " from TipiFlag1Postazione"
                StringaSql = StringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                ComandoSql = New SqlCommand(StringaSql, ConnessioneDB)
                ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

                'Invio il comando
                Try
                    DataReader = ComandoSql.ExecuteReader
                Catch ex As Exception
                    ErroreSql = True
                    DescrizioneErrore = ex.Message
                End Try

                'Se non ci sono errori leggo il risultato
                If Not ErroreSql Then

                    With DataReader

                        If Not .HasRows Then
                            ' Maximum 0 leaves the bar empty; the guard in the read loop then
                            ' never sets Value.
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        Else
                            .Read()
                            ' SQL Server returns count(*) as int, so GetInt32 matches; changing
                            ' the query to COUNT_BIG would need GetInt64.
                            NumeroRecord = .GetInt32(0)
                            'Processo le informazioni
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        End If

                        'Chiudo il recordset
                        .Close()

                    End With
                Else
                    'Segnalo che non si dispone dell'autorizzazione ad accedere ai dati
                    Figlio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Figlio.ForeColor = Color.Red
                    Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                    Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                End If
            Else
                CaricamentoConBarraAvanzamento = False
                ' With no progress bar the count query is skipped, and ErroreSql is cleared so the
                ' main query still runs.
                ErroreSql = False
            End If

            If Not ErroreSql Then

                'Se è stato specificato l'utilizzo della
                'barra di avanzamento procedo ad inizializzare
                'il loop sui record
                If CaricamentoConBarraAvanzamento Then

                    'Inizializzo il contatore dei record parziale
                    I = 0

                    'Visualizzo la posizione iniziale della barra d'avanzamento
                    ProgressBarCaricamentoDati_internal.Value = I

                End If
                'Preparo la stringa sql
                StringaSql = "Select SIDFlag1Postazione, DescrizioneFlag1Postazione"
                StringaSql = StringaSql & " from TipiFlag1Postazione"
                StringaSql = StringaSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Rows arrive sorted by description, so nodes added in this pass appear in that
                ' order after any existing children.
                StringaSql = StringaSql & " order by DescrizioneFlag1Postazione"
                ' The count reader has been closed by now; without MARS a second open reader on
                ' the same connection makes ExecuteReader throw.
                ComandoSql = New SqlCommand(StringaSql, ConnessioneDB)
                ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

                'Invio il comando
                Try
                    DataReader = ComandoSql.ExecuteReader
                Catch ex As Exception
                    ErroreSql = True
                    DescrizioneErrore = ex.Message
                End Try

                'Se non ci sono errori leggo il risultato
                If Not ErroreSql Then

                    With DataReader

                        If .HasRows Then

                            While .Read

                                'Controllo se deve procedere
                                'all'attivazione della barra di avanzamento
                                If CaricamentoConBarraAvanzamento Then
                                    'Incremento il contatore dei record mentre
                                    'processo i risultati.
                                    I = I + 1
                                    'Verifica dell'eventuale incoerenza
                                    If I <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = I
                                    End If
                                End If

                                'Processo le informazioni
                                'estraggo i dati dal record
                                SIDFlag1Postazione = .GetGuid(0)
                                ' DescrizioneFlag1Postazione must not be NULL, because GetString
                                ' throws on a NULL value. Trim removes padding, e.g. from a
                                ' fixed-length char column.
                                Descrizione = Trim(.GetString(1))
                                ' The system row is shown with the localised text rather than its
                                ' stored description.
                                If SIDFlag1Postazione = FunzioniRentador.GUID_SISTEMA Then
                                    Descrizione = My.Resources.Flag_non_definito
                                End If

                                'Aggiungo il nodo all'albero
                                Nodo = NodoPadre.FirstNode
                                NodoGiaPresente = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    'Se non ci sono nodi figli aggiungo il nuovo nodo
                                    Figlio = NodoPadre.Nodes.Add(Descrizione)
                                    Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag1Postazione)
                                    Figlio.Tag.NomeServer = NomeServer
                                    Figlio.Tag.NomeDataBase = NomeDataBase
                                    Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Figlio.Tag.VersioneDataBase = VersioneDataBase
                                    Figlio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    Figlio.Tag.SIDFlag1Postazione = SIDFlag1Postazione
                                    ' IndexOfKey returns -1 when the key is not in the image list.
                                    Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                                    Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                                Else
                                    'Se ci sono nodi figli effettuo il controllo sulla presenza del nodo
                                    'che sto aggiungendo. In tal caso procedo alla sola modifica dell'etichetta.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' A child counts as the same flag when the text forms of
                                        ' both SIDs match. The scan does not stop at a match, so
                                        ' with duplicate SIDs every matching node is relabelled
                                        ' and Figlio ends on the last one. Matched nodes keep
                                        ' their position; only unmatched rows are appended.
                                        If Nodo.Tag.SIDFlag1Postazione.ToString = SIDFlag1Postazione.ToString Then
                                            NodoGiaPresente = True
                                            Figlio = Nodo
                                            Figlio.Text = Descrizione
                                        End If
                                        'passo al Nodo Successivo
                                        Nodo = Nodo.NextNode
                                    Next
                                    If Not NodoGiaPresente Then
                                        Figlio = NodoPadre.Nodes.Add(Descrizione)
                                        Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag1Postazione)
                                        Figlio.Tag.NomeServer = NomeServer
                                        Figlio.Tag.NomeDataBase = NomeDataBase
                                        Figlio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Figlio.Tag.VersioneDataBase = VersioneDataBase
                                        Figlio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        Figlio.Tag.SIDFlag1Postazione = SIDFlag1Postazione
                                        Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                                        Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                                    End If
                                End If
                                '------------------------------------------------------------------------------

                            End While

                        End If

                        'Chiusura recordset
                        .Close()

                    End With
                Else
                    'Segnalo che non si dispone dell'autorizzazione ad accedere ai dati
                    Figlio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Figlio.ForeColor = Color.Red
                    ' Any exception from ExecuteReader lands here, not only a permission error.
                    ' The AccessoNegato type is what the next full load looks for to remove this
                    ' node.
                    Figlio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    Figlio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                    Figlio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                End If
            End If

        Else
            'Segnalo l'errore di connessione al database
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        If Not ConnessioneDB Is Nothing Then
            'Chiudo la connessione
            ConnessioneDB.Close()
        End If

        'Nascondo la barra di avanzamento se è
        'stata visualizzata
        If CaricamentoConBarraAvanzamento Then
            ' The flag is also True when the count query failed, so the bar is hidden on that path
            ' too.
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        'Termino l'aggiornamento dell'albero
        Albero.EndUpdate()

        'Ripristino la precedente immagine del cursore
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

#End Region

End Class
