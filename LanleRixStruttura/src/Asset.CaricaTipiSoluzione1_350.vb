' Builds the "TipiSoluzione1" level of the Asset tree view. Each child node under a parent node
' stands for one row of the TipiSoluzione1 table that belongs to the organization recorded in the
' parent's Tag. CaricaTipiSoluzione1_350PrimoValore reads only the first row in description order
' and adds or renames one child. CaricaTipiSoluzione1_350 reads every row, drives the shared
' progress bar, and calls CaricaTipiSoluzione2_350PrimoValore on each child it adds or refreshes.
' Both copy server, database, configuration, version and organization values from the parent's Tag
' onto each new child's Tag, and both recognise a child already shown by its SIDTipoSoluzione1, so
' a reload updates text instead of duplicating nodes.
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura.FunzioniRentador

Partial Public Class Asset
    Inherits UserControl

#Region "Dichiarazione variabili private"

    '*******************************************
    '***                                     ***
    '***    DICHIARAZIONE VARIABILI          ***
    '***          PRIVATE                    ***
    '***                                     ***
    '*******************************************

#End Region
#Region "Dichiarazione proprieta private"

    '***********************************************
    '***                                         ***
    '***    DICHIARAZIONE PROPRIETA'             ***
    '***               PRIVATE                   ***
    '***                                         ***
    '***********************************************

#End Region
#Region "Dichiarazione proprieta pubbliche"

    '*************************************************
    '***                                           ***
    '***    DICHIARAZIONE PROPRIETA'               ***
    '***               PUBBLICHE                   ***
    '***                                           ***
    '*************************************************

#End Region

#Region "Caricamento dati in finestra"

    '**************************************************************
    '***                                                        ***
    '***    AREA CARICAMENTO DATI IN FINESTRA relativi          ***
    '***            ALLA SEZIONE ASSET                          ***
    '***                                                        ***
    '**************************************************************

    Private Sub CaricaTipiSoluzione1_350PrimoValore(ByRef NodoPadre As TreeNode)

        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim ChiaveNodo As Integer

        Dim NodoCorrente As TreeNode
        Dim NodoTrovato As Boolean

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim DataReaderSQL As SqlClient.SqlDataReader = Nothing
        Dim ErroreGenerico As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Istruzione As String
        Dim SIDOrganizzazione As Guid
        Dim SIDTipoSoluzione1 As Guid
        Dim DescrizioneTipoSoluzione1 As String

        ' The SP object is used here only to build the connection string from the server and
        ' database names, with the shared connection timeout; the queries below are plain
        ' parameterized SQL.
        Dim Procedura As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The parent's Tag is read late bound, so it must expose NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione, or these reads fail at
        ' run time.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        'APERTURA DELLA CONNESSIONE
        Dim StringaConnessione As String = Procedura.StringaConnessione(NomeServer, NomeDataBase)
        ConnessioneDB = New SqlClient.SqlConnection(StringaConnessione)
        ' A failed Open is caught and only flagged, so the query section is skipped and the
        ' exception text goes to the message box instead.
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreGenerico = True
            MessaggioErrore = ex.Message
        End Try

        Try
        If Not ErroreGenerico Then
            ' Ordering by description makes the single row read below the alphabetically first one
            ' for the organization; the organization id is passed as a parameter, not joined into
            ' the SQL text.
            Istruzione = "Select SIDTipoSoluzione1, DescrizioneTipoSoluzione1"
            Istruzione += " from TipiSoluzione1"
            Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione += " order by DescrizioneTipoSoluzione1"

            ComandoSQL = New SqlClient.SqlCommand(Istruzione, ConnessioneDB)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Try
                DataReaderSQL = ComandoSQL.ExecuteReader
            Catch ex As Exception
                ErroreGenerico = True
                MessaggioErrore = ex.Message
            End Try

            ' An error from ExecuteReader is treated as denied access rather than a connection
            ' fault, so it ends as a red Vietato node in the tree, not as a message box.
            If Not ErroreGenerico Then
                With DataReaderSQL
                    If .HasRows Then
                        ' Only one Read is made, so at most one child is created or refreshed
                        ' whatever the row count; with no rows the parent's children are left
                        ' unchanged.
                        .Read()
                        SIDTipoSoluzione1 = .GetGuid(0)
                        DescrizioneTipoSoluzione1 = Trim(.GetString(1))
                        ' The row whose id equals GUID_SISTEMA shows the localized "solution type
                        ' not defined" text instead of its stored description.
                        If SIDTipoSoluzione1 = GUID_SISTEMA Then
                            DescrizioneTipoSoluzione1 = My.Resources.Tipo_di_soluzione_non_definito
                        End If

                        ' Example: the parent holds children with ids A and B and the row carries
                        ' B; the walk below finds B, renames it, and nothing is added. With id C
                        ' no child matches, so a new child is appended after the walk.
                        NodoCorrente = NodoPadre.FirstNode
                        NodoTrovato = False
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione1)
                            Nodo.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione1)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            Nodo.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1

                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                        Else
                            ' The loop bounds are read once, and the walk visits every child with
                            ' no early exit, so if two children shared the same id, Nodo would end
                            ' up holding the last of them.
                            For ChiaveNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoCorrente.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1 Then
                                    NodoTrovato = True

                                    Nodo = NodoCorrente
                                    Nodo.Text = DescrizioneTipoSoluzione1
                                End If

                                NodoCorrente = NodoCorrente.NextNode
                            Next

                            If Not NodoTrovato Then
                                Nodo = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione1)
                                Nodo.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione1)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                Nodo.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1

                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                            End If
                        End If
                    End If
                    .Close()
                End With
            Else
                ' The denied node carries only its Vietato type in the Tag, with none of the
                ' connection values, and uses the dedicated forbidden icon.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New LanleRix.Forms.TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Vietato)

                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
            End If

        Else
            ' Reached only when Open failed; the message joins the localized prefix with the
            ' exception text.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Runs on every exit from the Try, including after the message box, so the connection is
        ' released; on the success path the reader was already closed inside the With block.
        ConnessioneDB.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Full load of the level: marks the parent as opened, shows the wait cursor and freezes tree
    ''' painting, removes old Vietato children, counts rows for the progress bar, then adds or
    ''' refreshes one child per row and loads that child's first TipiSoluzione2 entry; the Finally
    ''' block undoes the display changes.
    ''' </summary>
    Private Sub CaricaTipiSoluzione1_350(ByRef NodoPadre As TreeNode)


        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim ChiaveNodo As Int64
        Dim UltimaChiaveNodo As Int64

        Dim NodoCorrente As TreeNode
        Dim NodoTrovato As Boolean

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim DataReaderSQL As SqlClient.SqlDataReader = Nothing
        Dim ErroreGenerico As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Istruzione As String
        Dim SIDOrganizzazione As Guid
        Dim SIDTipoSoluzione1 As Guid
        Dim DescrizioneTipoSoluzione1 As String
        Dim ValoreContatore As Int64
        Dim ValoreMassimoContatore As Int64
        Dim GestioneProgressBar As Boolean

        Dim Procedura As New StoredProcedures.SP(ConnectionTimeOut_internal)

        'IMPOSTAZIONE PER CARICAMENTO
        NodoPadre.Tag.NodoAperto = True

        'VISUALIZZAZIONE CLESSIDRA SE PREVISTO DAL PROGRAMMATORE
        RaiseEvent MostraCursoreClessidra()

        'DISABILITAZIONE AGGIORNAMENTO VISIBILITA' DEI NODI
        Albero.BeginUpdate()

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        'CANCELLAZIONE EVENTUALE NODO DI ACCESSO NEGATO'
        If NodoPadre.FirstNode IsNot Nothing Then
            ' Vietato nodes left by an earlier failed load are removed before reloading, so they
            ' do not remain beside the real children.
            NodoCorrente = NodoPadre.FirstNode
            ' The last index is captured before any removal, and NodoCorrente moves on before Nodo
            ' is removed, so a removal does not break the walk. Example: children A, V (Vietato),
            ' C at indices 0 to 2: step 0 keeps A and moves to V; step 1 moves to C, then removes
            ' V; step 2 takes C and, being the last index, does not advance.
            UltimaChiaveNodo = NodoPadre.LastNode.Index
            For ChiaveNodo = NodoPadre.FirstNode.Index To UltimaChiaveNodo
                Nodo = NodoCorrente
                If ChiaveNodo <> UltimaChiaveNodo Then
                    NodoCorrente = NodoCorrente.NextNode
                End If

                ' This late-bound test needs every child's Tag to expose TipoNodo.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.Vietato Then
                    'NODO DI ACCESSO VIETATO TROVATO
                    Nodo.Remove()
                End If
            Next
        End If

        'APERTURA DELLA CONNESSIONE
        Dim StringaConnessione As String = Procedura.StringaConnessione(NomeServer, NomeDataBase)
        ConnessioneDB = New SqlClient.SqlConnection(StringaConnessione)
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreGenerico = True
            MessaggioErrore = ex.Message
        End Try

        Try
        If Not ErroreGenerico Then
            'CREA LA GESTIONE DELLA PROGRESSBAR
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ' With a progress bar available, an extra count(*) query sizes it before the real
                ' load; without one, the count query is skipped entirely.
                GestioneProgressBar = True

                'VISUALIZZAZIONE PROGRESS BAR PER IL CARICAMENTO DATI
                ProgressBarCaricamentoDati_internal.Visible = True

                'CARICAMENTO VALORE MASSIMO DELLA PROGRESSBAR
                Istruzione = "Select count(*) as NumeroRecord"
                Istruzione += " from TipiSoluzione1"
                Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"

                ComandoSQL = New SqlClient.SqlCommand(Istruzione, ConnessioneDB)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Try
                    DataReaderSQL = ComandoSQL.ExecuteReader
                Catch ex As Exception
                    ErroreGenerico = True
                    MessaggioErrore = ex.Message
                End Try

                If Not ErroreGenerico Then
                    With DataReaderSQL
                        If .HasRows Then
                            .Read()

                            ' count(*) returns a 32-bit integer, so GetInt32 matches its type; the
                            ' Else branch gives Maximum 0 if no row comes back.
                            ValoreMassimoContatore = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = ValoreMassimoContatore
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        'CHIUSURA DEL DATAREADER
                        .Close()
                    End With
                Else
                    ' A failed count query marks access as denied, and because ErroreGenerico
                    ' stays set, the main load below is skipped.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New LanleRix.Forms.TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Vietato)

                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                End If
            Else
                GestioneProgressBar = False
                ' The connection has opened by this point, so the flag is already False; clearing
                ' it lets the main load run without a progress bar.
                ErroreGenerico = False
            End If

            If Not ErroreGenerico Then
                If GestioneProgressBar Then
                    'AZZERAMENTO CONTATORE PROGRESS BAR
                    ValoreContatore = 0
                    ' The bar is shared, so it is reset to 0 to clear any value left by an earlier
                    ' load.
                    ProgressBarCaricamentoDati_internal.Value = ValoreContatore
                End If

                'ESECUZIONE CARICAMENTO EFFETTIVO DATI
                Istruzione = "Select SIDTipoSoluzione1, DescrizioneTipoSoluzione1"
                Istruzione += " from TipiSoluzione1"
                Istruzione += " where SIDOrganizzazione = @SIDOrganizzazione"
                Istruzione += " order by DescrizioneTipoSoluzione1"

                ' The count reader was closed before this second ExecuteReader on the same
                ' connection; SqlClient refuses a second open reader on one connection unless
                ' multiple active result sets are enabled.
                ComandoSQL = New SqlClient.SqlCommand(Istruzione, ConnessioneDB)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Try
                    DataReaderSQL = ComandoSQL.ExecuteReader
                Catch ex As Exception
                    ErroreGenerico = True
                    MessaggioErrore = ex.Message
                End Try

                If Not ErroreGenerico Then
                    With DataReaderSQL
                        If .HasRows Then
                            Do While .Read()
                                If GestioneProgressBar Then
                                    'GESTIONE VISUALIZZAZIONE PROGRESS BAR CARICAMENTO DATI
                                    ValoreContatore += 1

                                    ' The guard keeps Value within Maximum, which the ProgressBar
                                    ' requires. If rows were added between the count and this
                                    ' query, for example a count of 5 followed by 6 rows read, the
                                    ' bar stays at 5 for the sixth row instead of throwing.
                                    If ValoreContatore <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        'AGGIORNAMENTO VALORE VISUALIZZATO
                                        ProgressBarCaricamentoDati_internal.Value = ValoreContatore
                                    End If
                                End If

                                SIDTipoSoluzione1 = .GetGuid(0)
                                DescrizioneTipoSoluzione1 = Trim(.GetString(1))
                                If SIDTipoSoluzione1 = GUID_SISTEMA Then
                                    DescrizioneTipoSoluzione1 = My.Resources.Tipo_di_soluzione_non_definito
                                End If

                                ' This uses the same match-or-add logic as the single-row method:
                                ' an existing child with the row's id is renamed, otherwise a new
                                ' tagged child is appended.
                                NodoCorrente = NodoPadre.FirstNode
                                NodoTrovato = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione1)
                                    Nodo.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione1)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    Nodo.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1

                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                                Else
                                    For ChiaveNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoCorrente.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1 Then
                                            NodoTrovato = True

                                            Nodo = NodoCorrente
                                            Nodo.Text = DescrizioneTipoSoluzione1
                                        End If

                                        NodoCorrente = NodoCorrente.NextNode
                                    Next

                                    If Not NodoTrovato Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneTipoSoluzione1)
                                        Nodo.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.TipoSoluzione1)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        Nodo.Tag.SIDTipoSoluzione1 = SIDTipoSoluzione1

                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1)
                                    End If
                                End If

                                ' Runs for every row, whether the child was just created or
                                ' already present, so each child's TipiSoluzione2 level gets its
                                ' first entry refreshed while this reader is still open.
                                CaricaTipiSoluzione2_350PrimoValore(Nodo)
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' A failure of the main query adds the red Vietato node, which the next call
                    ' of this method removes at its start.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New LanleRix.Forms.TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Vietato)

                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_SOLUZIONE1_VIETATO)
                End If
            End If

        Else
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' The Finally block pairs with the setup done before the Try. It closes the connection,
        ' hides the progress bar only if this call showed it, ends the BeginUpdate on Albero so
        ' the tree repaints, and raises MostraCursoreDefault to match the earlier
        ' MostraCursoreClessidra.
        ConnessioneDB.Close()

        If GestioneProgressBar Then
            'NASCONDE PROGRESS BAR CARICAMENTO DATI
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        'AGGIORNAMENTO ALBERO
        Albero.EndUpdate()

        'RIMOZIONE VISUALIZZAZIONE CLESSIDRA SE PREVISTO DAL PROGRAMMATORE
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

#End Region

End Class
