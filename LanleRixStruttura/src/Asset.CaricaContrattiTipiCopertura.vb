' Loads the coverage types of a contract from the ContrattiTipiCopertura table as child nodes of a
' tree node. The 250 variant filters by organization and contract, and the 350 variant also
' filters by supplier. Each call shows the hourglass, locks Albero, reads connection data and IDs
' from the parent's late-bound Tag, removes its Info children and opens a connection from
' SP.StringaConnessione. An optional count query sizes ProgressBarCaricamentoDati_internal, then a
' listing ordered by description renames or adds one child per SIDCopertura. Errors add a red Info
' node or show a message box, and a Finally block releases the reader and connection and restores
' the progress bar, tree and cursor.
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.CompilerServices
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.ConstStruttura
Imports LanleRix.ModuliComuni.EventiEsterni
Imports LanleRix.Struttura.EventiEsterni
Imports System.Data.SqlClient


Partial Public Class Asset
    Inherits UserControl


#Region "Procedure Private"


    'Carica Contratti Tipi Copertura
    Private Sub CaricaContrattiTipiCopertura250(ByRef NodoPadre As TreeNode)
        '--------------------------------------------
        Dim NodoCorrente As New TreeNode
        ' Marks the parent as opened before anything is loaded, so the flag stays True even when
        ' the connection or a query later fails.
        NodoPadre.Tag.NodoAperto = True
        Dim NodoSuccessivo As TreeNode
        '
        Dim NomeServer As String
        ' The server and database names are read from the parent's Tag and feed
        ' SP.StringaConnessione. They are then copied unchanged into the Tag of every coverage
        ' node created here.
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version
        '
        Dim IndiceCorrente, IndiceUltimoNodo As Long
        ' Set per row when an existing child already carries the row's SIDCopertura, which decides
        ' between renaming that child and adding a new one.
        Dim CoperturaEsistente As Boolean
        ' Holds a child TreeNode used to walk the parent's children one sibling at a time, not a
        ' data reader.
        Dim DatareaderNodoFiglio As TreeNode
        Dim SqlConnectionAlberoStruttura As SqlConnection
        Dim SqlCommandContrattiTipiCopertura As SqlCommand
        Dim DatareaderContrattiTipiCopertura As SqlDataReader
        ' A single flag shared by the open, count and listing steps; once any of them fails, the
        ' later steps are skipped and the failure is reported instead.
        Dim ErrConnessione As Boolean = False
        Dim MessErrConnessione As String
        Dim StrSQL As String
        '
        Dim SIDCopertura As Guid
        Dim DescrizioneCopertura As String
        '
        Dim NumeroRecord As Long
        ' Records whether this call made the progress bar visible, so only this call hides it
        ' again and the per-row updates run only when the bar exists.
        Dim AvanzamentoProgressBarCorretto As Boolean = False
        '
        Dim SPContrattiTipiCopertura As SP

        'Impostazione cursore hourglass
        RaiseEvent MostraCursoreClessidra()

        'Lock Tree View
        Albero.BeginUpdate()

        'Legge valori TAG
        NomeServer = CType(NodoPadre.Tag.NomeServer, String)
        NomeDataBase = CType(NodoPadre.Tag.NomeDataBase, String)
        ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
        VersioneDatabase = CType(NodoPadre.Tag.VersioneDataBase, Version)

        ' SP is used here only to build the connection string, with ConnectionTimeOut_internal
        ' passed to its constructor.
        SPContrattiTipiCopertura = New SP(ConnectionTimeOut_internal)

        'Svuota il nodo padre
        If Not NodoPadre.FirstNode Is Nothing Then
            ' The next sibling is fetched before the current node can be removed, because a
            ' removed node no longer links to its former siblings. The last index is captured once
            ' so the loop runs once per original child. With children Info, A, B: pass 0 saves A
            ' and removes Info, pass 1 moves on to B, and pass 2 checks B without advancing.
            NodoSuccessivo = NodoPadre.FirstNode
            IndiceUltimoNodo = NodoPadre.LastNode.Index
            For IndiceCorrente = NodoPadre.FirstNode.Index To IndiceUltimoNodo
                NodoCorrente = NodoSuccessivo
                If IndiceCorrente <> IndiceUltimoNodo Then
                    NodoSuccessivo = NodoSuccessivo.NextNode
                End If
                ' Only Info nodes, such as an earlier access-denied marker, are dropped. Coverage
                ' nodes stay and are matched and refreshed by SIDCopertura further down, and
                ' children with no matching row are left in place.
                If NodoCorrente.Tag.TipoNodo = TipoNodoAlberoStruttura.Info Then
                    NodoCorrente.Remove()
                End If
            Next
        End If

        'Connessione al database
        SqlConnectionAlberoStruttura = New SqlClient.SqlConnection(SPContrattiTipiCopertura.StringaConnessione(NomeServer, NomeDataBase))
        ' The outer Try exists for its Finally, which releases the reader and connection and
        ' restores the UI whatever happens inside.
        Try

        ' An open failure is caught and its message is kept for the message box shown when
        ' ErrConnessione is still True at the end.
        Try
            'Apertura connessione
            SqlConnectionAlberoStruttura.Open()
        Catch ex As Exception
            ErrConnessione = True
            MessErrConnessione = ex.Message
        End Try

        If ErrConnessione = False Then
            'Calcolo del numero di record da visualizzare
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ' The count query runs only when a progress bar is attached; without one the
                ' method goes straight to the listing.
                AvanzamentoProgressBarCorretto = True
                ProgressBarCaricamentoDati_internal.Visible = True

                StrSQL = "Select count(*) as NumeroRecord"
                StrSQL = StrSQL & " from ContrattiTipiCopertura"
                StrSQL = StrSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL = StrSQL & "   and SIDContratto = @SIDContratto"
                ' Rows whose SIDCopertura equals the contract ID are excluded. The listing query
                ' repeats the same filter so the count matches the number of rows shown.
                StrSQL = StrSQL & "   and SIDCopertura <> @SIDContratto"

                SqlCommandContrattiTipiCopertura = New SqlCommand(StrSQL, SqlConnectionAlberoStruttura)
                ' Each Guid is passed as its string form, and the server converts it when
                ' comparing with the column.
                SqlCommandContrattiTipiCopertura.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                SqlCommandContrattiTipiCopertura.Parameters.AddWithValue("@SIDContratto", NodoPadre.Tag.SIDContratto.ToString)
                Try
                    DatareaderContrattiTipiCopertura = SqlCommandContrattiTipiCopertura.ExecuteReader()
                Catch ex As Exception
                    ErrConnessione = True
                    MessErrConnessione = ex.Message
                End Try

                If ErrConnessione = False Then
                    With DatareaderContrattiTipiCopertura
                        ' count(*) returns one row, so the else branch is a fallback that leaves
                        ' the bar with a zero range.
                        If .HasRows Then
                            'Legge record in arrivo
                            .Read()
                            'Legge numero record 
                            NumeroRecord = .GetInt32(0)
                            ' The count becomes the bar's range: with 12 matching rows Maximum is
                            ' 12, and each listed row later advances Value by one.
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count query adds a red Info node with the forbidden-coverage icon,
                    ' and the listing below is skipped because ErrConnessione stays True. Being of
                    ' Info type, this marker is removed again by the next load.
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoCorrente.ForeColor = Color.Red
                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.Info)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    'Non esiste immagine aperta
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                End If
            Else
                ' With no progress bar the flag stays False, and ErrConnessione is kept False so
                ' the listing still runs.
                AvanzamentoProgressBarCorretto = False
                ErrConnessione = False
            End If

            If ErrConnessione = False Then
                If AvanzamentoProgressBarCorretto = True Then
                    ' Resets the bar to zero; IndiceCorrente is reused from the removal loop as
                    ' the row counter.
                    IndiceCorrente = 0
                    ProgressBarCaricamentoDati_internal.Value = IndiceCorrente
                End If

                StrSQL = "Select SIDCopertura, DescrizioneCopertura"
                StrSQL = StrSQL & " from ContrattiTipiCopertura"
                StrSQL = StrSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL = StrSQL & "   and SIDContratto = @SIDContratto"
                StrSQL = StrSQL & "   and SIDCopertura <> @SIDContratto"
                ' Sorting by description makes newly added nodes appear alphabetically. Existing
                ' nodes keep their position and only get their text refreshed.
                StrSQL = StrSQL & " order by DescrizioneCopertura"

                SqlCommandContrattiTipiCopertura = New SqlCommand(StrSQL, SqlConnectionAlberoStruttura)
                SqlCommandContrattiTipiCopertura.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                SqlCommandContrattiTipiCopertura.Parameters.AddWithValue("@SIDContratto", NodoPadre.Tag.SIDContratto.ToString)
                Try
                    DatareaderContrattiTipiCopertura = SqlCommandContrattiTipiCopertura.ExecuteReader()
                Catch ex As Exception
                    ErrConnessione = True
                    MessErrConnessione = ex.Message
                End Try

                If ErrConnessione = False Then
                    With DatareaderContrattiTipiCopertura
                        If .HasRows Then
                            Do While .Read()
                                'Procede alla gestione aggiornamento visualizzazione sequenza delle posizioni
                                If AvanzamentoProgressBarCorretto = True Then
                                    ' The Maximum check keeps Value inside the range if more rows
                                    ' arrive than were counted. With Maximum 3, a fourth row gives
                                    ' 4, which is skipped and leaves Value at 3.
                                    IndiceCorrente = IndiceCorrente + 1
                                    If IndiceCorrente <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = IndiceCorrente
                                    End If
                                End If

                                ' Column 0 must be a uniqueidentifier for GetGuid, and column 1 a
                                ' non-null string for GetString.
                                SIDCopertura = .GetGuid(0)
                                DescrizioneCopertura = Trim(.GetString(1))

                                'Aggiunge il nodo coperura tipo contratto, se non esiste
                                DatareaderNodoFiglio = NodoPadre.FirstNode
                                CoperturaEsistente = False
                                ' With no children at all there is nothing to match, so the node
                                ' is added directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoCorrente = NodoPadre.Nodes.Add(DescrizioneCopertura)
                                    ' The new node's Tag gets the connection data and the
                                    ' organization, contract and coverage IDs. Later handlers of
                                    ' this node type can then use them without walking up to the
                                    ' parent.
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.ContrattoTipoCoperturaMenuAttivo)
                                    NodoCorrente.Tag.NomeServer = NomeServer
                                    NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                    NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoCorrente.Tag.VersioneDataBase = VersioneDatabase
                                    NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoCorrente.Tag.SIDContratto = NodoPadre.Tag.SIDContratto
                                    NodoCorrente.Tag.SIDCopertura = SIDCopertura
                                    ' IMMAGINE_COPERTura and IMMAGINE_COPERTURA name the same
                                    ' member because VB identifiers are case-insensitive.
                                    ' IndexOfKey returns -1 when the key is absent from the list.
                                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTura)
                                    'Non esiste immagine aperta
                                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTURA)
                                Else
                                    ' IndiceUltimoNodo is reused only as an iteration counter, one
                                    ' pass per current child. The real cursor is
                                    ' DatareaderNodoFiglio, advanced through NextNode, and the
                                    ' loop does not stop at the first match.
                                    For IndiceUltimoNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' IDs are compared as strings, and a matching child keeps
                                        ' its node and Tag while its text takes the trimmed
                                        ' description.
                                        If DatareaderNodoFiglio.Tag.SIDCopertura.ToString = SIDCopertura.ToString Then
                                            CoperturaEsistente = True
                                            NodoCorrente = DatareaderNodoFiglio
                                            NodoCorrente.Text = DescrizioneCopertura
                                        End If
                                        DatareaderNodoFiglio = DatareaderNodoFiglio.NextNode
                                    Next
                                    ' Reached when no child carries this SIDCopertura; the new
                                    ' node is set up exactly like the one added to an empty
                                    ' parent.
                                    If CoperturaEsistente = False Then
                                        NodoCorrente = NodoPadre.Nodes.Add(DescrizioneCopertura)
                                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.ContrattoTipoCoperturaMenuAttivo)
                                        NodoCorrente.Tag.NomeServer = NomeServer
                                        NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                        NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoCorrente.Tag.VersioneDataBase = VersioneDatabase
                                        NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoCorrente.Tag.SIDContratto = NodoPadre.Tag.SIDContratto
                                        NodoCorrente.Tag.SIDCopertura = SIDCopertura
                                        NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTURA)
                                        'Non esiste immagine aperta
                                        NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTURA)
                                    End If
                                End If

                            Loop
                        End If

                        ' The reader is closed here after the last row and again in Finally, which
                        ' also covers the paths where an exception leaves it open.
                        .Close()
                    End With
                Else
                    ' A failed listing query adds the same red access-denied Info node used for a
                    ' failed count.
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoCorrente.ForeColor = Color.Red
                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.Info)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    'Non esiste immagine aperta
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                End If
            End If

        Else
            ' A failed connection produces only a message box with the exception text and adds no
            ' node to the tree.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessErrConnessione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' The reader is Nothing when no query was executed, for example after a failed open,
            ' hence the check before closing.
            If Not DatareaderContrattiTipiCopertura Is Nothing Then DatareaderContrattiTipiCopertura.Close()
            SqlConnectionAlberoStruttura.Close()

        ' These steps run inside Finally, so the bar is hidden, the tree unlocked with EndUpdate
        ' and the default cursor restored even if an exception leaves the loading code.
        If AvanzamentoProgressBarCorretto = True Then ProgressBarCaricamentoDati_internal.Visible = False

        'UnLock Tree View
        Albero.EndUpdate()

        'Impostazione cursore default
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

    ''' <summary>
    ''' Works like CaricaContrattiTipiCopertura250, but the parent's Tag must also supply
    ''' SIDFornitore. Both queries filter on the supplier too, and child nodes get the
    ''' ContrattoTipoCoperturaMenuAttivo350 type plus the supplier ID.
    ''' </summary>
    Private Sub CaricaContrattiTipiCopertura350(ByRef NodoPadre As TreeNode)
        '--------------------------------------------
        Dim NodoCorrente As New TreeNode
        ' As in the 250 variant, the parent is marked opened even if loading fails afterwards.
        NodoPadre.Tag.NodoAperto = True
        Dim NodoSuccessivo As TreeNode
        '
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version
        Dim SIDOrganizzazione As Guid
        Dim SIDFornitore As Guid
        Dim SIDContratto As Guid
        '
        Dim IndiceCorrente, IndiceUltimoNodo As Long
        Dim CoperturaEsistente As Boolean
        Dim DatareaderNodoFiglio As TreeNode
        Dim SqlConnectionAlberoStruttura As SqlConnection
        Dim SqlCommandContrattiTipiCopertura As SqlCommand
        Dim DatareaderContrattiTipiCopertura As SqlDataReader
        Dim ErrConnessione As Boolean = False
        Dim MessErrConnessione As String
        Dim StrSQL As String
        '
        Dim SIDCopertura As Guid
        Dim DescrizioneCopertura As String
        '
        Dim NumeroRecord As Long
        Dim AvanzamentoProgressBarCorretto As Boolean = False
        '
        Dim SPContrattiTipiCopertura As SP

        'Impostazione cursore hourglass
        RaiseEvent MostraCursoreClessidra()

        'Lock Tree View
        Albero.BeginUpdate()

        'Legge valori TAG
        NomeServer = CType(NodoPadre.Tag.NomeServer, String)
        NomeDataBase = CType(NodoPadre.Tag.NomeDataBase, String)
        ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
        VersioneDatabase = CType(NodoPadre.Tag.VersioneDataBase, Version)
        ' The three IDs are converted to Guid once from the late-bound Tag, and the typed values
        ' are reused for the parameters and for each child's Tag.
        SIDOrganizzazione = CType(NodoPadre.Tag.SIDOrganizzazione, Guid)
        SIDFornitore = CType(NodoPadre.Tag.SIDFornitore, Guid)
        SIDContratto = CType(NodoPadre.Tag.SIDContratto, Guid)

        ' Only StringaConnessione is used from this SP instance.
        SPContrattiTipiCopertura = New SP(ConnectionTimeOut_internal)

        'Svuota il nodo padre
        If Not NodoPadre.FirstNode Is Nothing Then
            ' Same removal walk as the 250 variant: the next sibling is saved before a possible
            ' Remove, and the loop runs once per original child.
            NodoSuccessivo = NodoPadre.FirstNode
            IndiceUltimoNodo = NodoPadre.LastNode.Index
            For IndiceCorrente = NodoPadre.FirstNode.Index To IndiceUltimoNodo
                NodoCorrente = NodoSuccessivo
                If IndiceCorrente <> IndiceUltimoNodo Then
                    NodoSuccessivo = NodoSuccessivo.NextNode
                End If
                ' Only Info markers are removed; coverage nodes are kept for matching by
                ' SIDCopertura.
                If NodoCorrente.Tag.TipoNodo = TipoNodoAlberoStruttura.Info Then
                    NodoCorrente.Remove()
                End If
            Next
        End If

        'Connessione al database
        SqlConnectionAlberoStruttura = New SqlClient.SqlConnection(SPContrattiTipiCopertura.StringaConnessione(NomeServer, NomeDataBase))
        Try

        ' An open failure is recorded for the message box at the end instead of being thrown.
        Try
            'Apertura connessione
            SqlConnectionAlberoStruttura.Open()
        Catch ex As Exception
            ErrConnessione = True
            MessErrConnessione = ex.Message
        End Try

        If ErrConnessione = False Then
            'Calcolo del numero di record da visualizzare
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ' The count query runs only when a progress bar is attached.
                AvanzamentoProgressBarCorretto = True
                ProgressBarCaricamentoDati_internal.Visible = True

                StrSQL = "Select count(*) as NumeroRecord"
                StrSQL = StrSQL & " from ContrattiTipiCopertura"
                StrSQL = StrSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' The supplier condition is the only difference from the 250 queries and appears
                ' in both the count and the listing.
                StrSQL = StrSQL & "   and SIDFornitore = @SIDFornitore"
                StrSQL = StrSQL & "   and SIDContratto = @SIDContratto"
                StrSQL = StrSQL & "   and SIDCopertura <> @SIDContratto"

                SqlCommandContrattiTipiCopertura = New SqlCommand(StrSQL, SqlConnectionAlberoStruttura)
                ' Guids go to the server as strings and are converted there for the comparison.
                SqlCommandContrattiTipiCopertura.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                SqlCommandContrattiTipiCopertura.Parameters.AddWithValue("@SIDFornitore", SIDFornitore.ToString)
                SqlCommandContrattiTipiCopertura.Parameters.AddWithValue("@SIDContratto", SIDContratto.ToString)
                Try
                    DatareaderContrattiTipiCopertura = SqlCommandContrattiTipiCopertura.ExecuteReader()
                Catch ex As Exception
                    ErrConnessione = True
                    MessErrConnessione = ex.Message
                End Try

                If ErrConnessione = False Then
                    With DatareaderContrattiTipiCopertura
                        ' count(*) yields one row, and its value becomes the bar's Maximum.
                        If .HasRows Then
                            'Legge record in arrivo
                            .Read()
                            'Legge numero record 
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count adds a red Info node with the forbidden-coverage icon, and
                    ' the listing is skipped.
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoCorrente.ForeColor = Color.Red
                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.Info)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    'Non esiste immagine aperta
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                End If
            Else
                ' Without a progress bar, loading continues straight to the listing.
                AvanzamentoProgressBarCorretto = False
                ErrConnessione = False
            End If

            If ErrConnessione = False Then
                If AvanzamentoProgressBarCorretto = True Then
                    ' Restarts the bar at zero, with IndiceCorrente reused as the row counter.
                    IndiceCorrente = 0
                    ProgressBarCaricamentoDati_internal.Value = IndiceCorrente
                End If

                StrSQL = "Select SIDCopertura, DescrizioneCopertura"
                StrSQL = StrSQL & " from ContrattiTipiCopertura"
                StrSQL = StrSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL = StrSQL & "   and SIDFornitore = @SIDFornitore"
                StrSQL = StrSQL & "   and SIDContratto = @SIDContratto"
                StrSQL = StrSQL & "   and SIDCopertura <> @SIDContratto"
                ' Ordering by description puts new nodes in alphabetical order; existing nodes
                ' keep their place.
                StrSQL = StrSQL & " order by DescrizioneCopertura"

                SqlCommandContrattiTipiCopertura = New SqlCommand(StrSQL, SqlConnectionAlberoStruttura)
                SqlCommandContrattiTipiCopertura.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                SqlCommandContrattiTipiCopertura.Parameters.AddWithValue("@SIDFornitore", SIDFornitore.ToString)
                SqlCommandContrattiTipiCopertura.Parameters.AddWithValue("@SIDContratto", SIDContratto.ToString)
                Try
                    ' A listing failure sets ErrConnessione and leads to the access-denied node
                    ' below.
                    DatareaderContrattiTipiCopertura = SqlCommandContrattiTipiCopertura.ExecuteReader()
                Catch ex As Exception
                    ErrConnessione = True
                    MessErrConnessione = ex.Message
                End Try

                If ErrConnessione = False Then
                    With DatareaderContrattiTipiCopertura
                        If .HasRows Then
                            Do While .Read()
                                'Procede alla gestione aggiornamento visualizzazione sequenza delle posizioni
                                If AvanzamentoProgressBarCorretto = True Then
                                    ' Value only grows while it stays within Maximum, so extra
                                    ' rows beyond the counted total leave the bar full.
                                    IndiceCorrente = IndiceCorrente + 1
                                    If IndiceCorrente <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = IndiceCorrente
                                    End If
                                End If

                                SIDCopertura = .GetGuid(0)
                                ' Leading and trailing spaces are trimmed before the description
                                ' is used as node text or compared.
                                DescrizioneCopertura = Trim(.GetString(1))


                                'Aggiunge il nodo coperura tipo contratto, se non esiste
                                DatareaderNodoFiglio = NodoPadre.FirstNode
                                ' Reset per row; it turns True only when a child with the same
                                ' SIDCopertura is found.
                                CoperturaEsistente = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoCorrente = NodoPadre.Nodes.Add(DescrizioneCopertura)
                                    ' The 350 node type differs from the 250 one, and the Tag also
                                    ' carries SIDFornitore for later handlers.
                                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.ContrattoTipoCoperturaMenuAttivo350)
                                    NodoCorrente.Tag.NomeServer = NomeServer
                                    NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                    NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoCorrente.Tag.VersioneDataBase = VersioneDatabase
                                    NodoCorrente.Tag.SIDOrganizzazione = SIDOrganizzazione

                                    NodoCorrente.Tag.SIDFornitore = SIDFornitore
                                    NodoCorrente.Tag.SIDContratto = SIDContratto
                                    NodoCorrente.Tag.SIDCopertura = SIDCopertura
                                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTura)
                                    'Non esiste immagine aperta
                                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTura)
                                Else
                                    ' One pass per child, with IndiceUltimoNodo used as a counter
                                    ' and DatareaderNodoFiglio advancing by NextNode.
                                    For IndiceUltimoNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' A matching child is renamed to the current description
                                        ' instead of being added again.
                                        If DatareaderNodoFiglio.Tag.SIDCopertura.ToString = SIDCopertura.ToString Then
                                            CoperturaEsistente = True
                                            NodoCorrente = DatareaderNodoFiglio
                                            NodoCorrente.Text = DescrizioneCopertura
                                        End If
                                        DatareaderNodoFiglio = DatareaderNodoFiglio.NextNode
                                    Next
                                    ' With no matching child, a new node is appended and given the
                                    ' same Tag values as above.
                                    If CoperturaEsistente = False Then
                                        NodoCorrente = NodoPadre.Nodes.Add(DescrizioneCopertura)
                                        NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.ContrattoTipoCoperturaMenuAttivo350)
                                        NodoCorrente.Tag.NomeServer = NomeServer
                                        NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                        NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoCorrente.Tag.VersioneDataBase = VersioneDatabase
                                        NodoCorrente.Tag.SIDOrganizzazione = SIDOrganizzazione

                                        NodoCorrente.Tag.SIDFornitore = SIDFornitore
                                        NodoCorrente.Tag.SIDContratto = SIDContratto
                                        NodoCorrente.Tag.SIDCopertura = SIDCopertura
                                        NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTura)
                                        'Non esiste immagine aperta
                                        NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTura)
                                    End If
                                End If

                            Loop
                        End If

                        ' Closes the reader after the loop; Finally closes it again when an
                        ' exception interrupts the loop.
                        .Close()
                    End With
                Else
                    ' Same red access-denied Info marker as for a failed count; the next load
                    ' removes it.
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoCorrente.ForeColor = Color.Red
                    NodoCorrente.Tag = New TipoNodo(TipoNodoAlberoStruttura.Info)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    'Non esiste immagine aperta
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                End If
            End If

        Else
            ' The connection error text from the open attempt is shown in a message box, and the
            ' tree is left without new nodes.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessErrConnessione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' The reader may be Nothing if no query ran, so it is checked before closing, and the
            ' connection is always closed.
            If Not DatareaderContrattiTipiCopertura Is Nothing Then DatareaderContrattiTipiCopertura.Close()
            SqlConnectionAlberoStruttura.Close()

        ' Runs in Finally, so the tree is unlocked and the cursor restored on every path, with the
        ' bar hidden only if this call showed it.
        If AvanzamentoProgressBarCorretto = True Then ProgressBarCaricamentoDati_internal.Visible = False

        'UnLock Tree View
        Albero.EndUpdate()

        'Impostazione cursore default
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub


#End Region


End Class
