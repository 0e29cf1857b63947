' Builds the child level of a tree node that stands for an organization, adding one child per
' TipiProblema1 record of that organization read from SQL Server, skipping the row whose SID
' equals FunzioniRentador.GUID_SISTEMA. CaricaTipiProblema1_350PrimoValore reads only the first
' row in description order and makes sure a matching child exists. CaricaTipiProblema1_350 removes
' NessunNodo placeholders, can size and advance the progress bar, loads every row, and calls
' CaricaTipiProblema2_350PrimoValore on each resulting child. Both match existing children by
' SIDTipoProblema1 and copy the parent's connection context into each child's Tag. A failed
' connection shows a message box, and a failed query adds a red ACCESSO_NEGATO node.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Forms
Imports LanleRix.Registry

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Adds or renames at most one child under NodoPadre: the first TipiProblema1 row of the
    ''' organization by DescrizioneTipoProblema1. Other rows are not read. No progress bar, cursor
    ''' or BeginUpdate handling happens here. NodoPadre is ByRef, but the routine only changes the
    ''' node's children and never reassigns the variable.
    ''' </summary>
    Private Sub CaricaTipiProblema1_350PrimoValore(ByRef NodoPadre As TreeNode)

        ' The initial New TreeNode is never shown. Every path that uses Nodo first assigns it from
        ' Nodes.Add or from a matched child.
        Dim Nodo As TreeNode = New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim IndiceSuperiore As Integer

        ' **********************************************************
        ' *** Var. locali per apertura database e gestione record
        Dim NodoFiglio As TreeNode
        Dim ConnessioneDatabase As SqlConnection
        Dim SQLQuery As SqlCommand
        Dim RecordTabella As SqlDataReader = Nothing
        Dim ErroreLettura As Boolean
        Dim MessaggioErrore As String = ""
        Dim QueryString As String
        Dim SIDTipoProblema1 As Guid
        Dim SIDOrganizzazione As Guid
        Dim DescrizioneTipoProblema1 As String
        ' SP is built with the control's connection timeout and is used here only to produce the
        ' connection string.
        Dim ObjSP As SP = New SP(Me.ConnectionTimeOut_internal)

        ' ********************************************************************************
        ' *** Var. locali per costruzione nodi
        Dim NodoPresente As Boolean

        ' ********************************************************************************
        ' *** Recupero informazioni dal nodo ORGANIZZAZIONE da esplodere
        NomeServer = NodoPadre.Tag.NomeServer
        ' NodoPadre.Tag is read late-bound, so the parent's Tag must expose NomeServer,
        ' NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione. A missing
        ' member fails only at run time, before any connection is made.
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        ' Each call opens its own connection to the server and database named in the parent node.
        ' The Finally block closes it.
        ConnessioneDatabase = New SqlConnection(ObjSP.StringaConnessione(NomeServer, NomeDataBase))

        ' A failed Open is not rethrown. It sets ErroreLettura and keeps the message, so the outer
        ' If skips all queries and shows the message box instead.
        Try
            ConnessioneDatabase.Open()
            ' *** Connessione alla base dati EFFETTUATA
        Catch ex As Exception
            ' *** Connessione alla base dati NON EFFETTUATA
            ErroreLettura = True
            MessaggioErrore = ex.Message
        End Try

        ' The Try has no Catch, only Finally. Exceptions raised while reading rows, for example
        ' GetString on a NULL description, still propagate, but only after the connection is
        ' closed.
        Try
        If ErroreLettura = False Then
            ' ********************************************************************************
            ' *** Connessione alla base dati EFFETTUATA

            ' ***************************************************
            ' *** Caricamento dati dalla base dati
            QueryString = "Select SIDTipoProblema1, DescrizioneTipoProblema1"
            ' The organization filter and the exclusion of GUID_SISTEMA are passed as parameters,
            ' not concatenated into the text. The ORDER BY decides which row counts as "first".
            QueryString = QueryString & " from TipiProblema1"
            QueryString = QueryString & " where SIDOrganizzazione = @SIDOrganizzazione"
            QueryString = QueryString & "   and SIDTipoProblema1 <> @GuidSistema"
            QueryString = QueryString & " order by DescrizioneTipoProblema1"

            SQLQuery = New SqlClient.SqlCommand(QueryString, ConnessioneDatabase)
            SQLQuery.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            SQLQuery.Parameters.AddWithValue("@GuidSistema", FunzioniRentador.GUID_SISTEMA)

            Try
                ' Any failure of ExecuteReader, whatever its cause, sends control to the branch
                ' that adds the access-denied node below.
                RecordTabella = SQLQuery.ExecuteReader()
            Catch ex As Exception
                ' *** Lettura NON riuscita
                ErroreLettura = True
                MessaggioErrore = ex.Message
            End Try

            If ErroreLettura = False Then
                ' *** Lettura riuscita
                With RecordTabella
                    ' If the reader has no rows, nothing is added and the parent's children stay
                    ' as they were. Otherwise exactly one Read is done.
                    If .HasRows() Then
                        ' *** TABELLA PIENA
                        .Read()

                        ' *** Leggo le informazioni dal database
                        SIDTipoProblema1 = .GetGuid(0)
                        ' Trim strips leading and trailing spaces from the description before it
                        ' becomes node text. A NULL description makes GetString throw.
                        DescrizioneTipoProblema1 = Trim(.GetString(1))

                        If SIDTipoProblema1 = FunzioniRentador.GUID_SISTEMA Then
                            ' *** Detto tipo problema corrisponde all'elemento indefinito
                            DescrizioneTipoProblema1 = My.Resources.Tipo_problema_non_definito
                        End If

                        ' The search walks the sibling chain starting at FirstNode. The index
                        ' range FirstNode.Index to LastNode.Index is 0 to Count-1, so each
                        ' existing child is visited once.
                        NodoFiglio = NodoPadre.FirstNode
                        NodoPresente = False

                        If NodoPadre.FirstNode Is Nothing Then
                            ' *** Il nodo è vuoto
                            Nodo = NodoPadre.Nodes.Add(DescrizioneTipoProblema1)
                            ' The new child's Tag carries the same server, database,
                            ' configuration, version and organization as the parent, plus its own
                            ' SID. An expansion of this child can therefore query without reading
                            ' the parent again.
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1)

                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            Nodo.Tag.SIDTipoProblema1 = SIDTipoProblema1

                            ' IndexOfKey looks up the image by key in the dynamic image list and
                            ' returns -1 when the key is missing.
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)
                        Else
                            ' *** Il nodo NON è vuoto
                            IndiceSuperiore = NodoPadre.FirstNode.Index
                            For i = IndiceSuperiore To NodoPadre.LastNode.Index
                                ' *** Ricerco elemento
                                If NodoFiglio.Tag.SIDTipoProblema1 = SIDTipoProblema1 Then
                                    ' *** Elemento trovato
                                    NodoPresente = True
                                    Nodo = NodoFiglio
                                    Nodo.Text = DescrizioneTipoProblema1
                                End If
                                NodoFiglio = NodoFiglio.NextNode
                            Next i

                            If NodoPresente = False Then
                                ' *** Creo il nuovo nodo
                                Nodo = NodoPadre.Nodes.Add(DescrizioneTipoProblema1)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1)

                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                Nodo.Tag.SIDTipoProblema1 = SIDTipoProblema1

                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)
                            End If
                        End If

                    End If

                    ' The reader is closed here on every successful read. The connection itself is
                    ' closed in Finally.
                    .Close()
                End With

            Else
                ' *** NON ho i permessi
                ' *** creo nodo di accesso negato
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunNodo)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1_VIETATO)
            End If

        Else
            ' With no connection, the only effect is the message box. No child node is added.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ConnessioneDatabase.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Full load of NodoPadre's children. Steps: mark the parent open and show the wait cursor,
    ''' suspend tree painting, drop NessunNodo placeholders, optionally count rows for the progress
    ''' bar, then read every row and add or rename the matching child. After each child, its first
    ''' TipoProblema2 value is loaded. Children whose SID is absent from the result are left in
    ''' place.
    ''' </summary>
    Private Sub CaricaTipiProblema1_350(ByRef NodoPadre As TreeNode)

        Dim Nodo As TreeNode = New TreeNode
        Dim IndiceInferiore As Long
        Dim IndiceSuperiore As Long
        Dim Indice As Long
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        ' ********************************************************************************
        ' *** Var. locali per costruzione nodi
        Dim NodoPresente As Boolean

        ' **********************************************************
        ' *** Var. locali per apertura database e gestione record
        Dim ConnessioneDatabaseAperta As Boolean
        Dim NodoFiglio As TreeNode
        Dim ConnessioneDatabase As SqlConnection
        Dim SQLQuery As SqlCommand
        Dim RecordTabella As SqlDataReader = Nothing
        Dim ErroreLettura As Boolean
        Dim MessaggioErrore As String = ""
        Dim QueryString As String
        Dim SIDTipoProblema1 As Guid
        Dim SIDOrganizzazione As Guid
        Dim DescrizioneTipoProblema1 As String
        Dim NumeroTipiProblema1 As Long
        Dim ObjSP As SP = New SP(Me.ConnectionTimeOut_internal)

        ' ********************************************************************************
        ' *** Gestione messaggio di ATTENDERE CARICAMENTO
        NodoPadre.Tag.NodoAperto = True
        ' The wait cursor and the BeginUpdate below are reversed in the Finally block by
        ' MostraCursoreDefault and EndUpdate.
        RaiseEvent MostraCursoreClessidra()

        ' ********************************************************************************
        ' *** Var. Albero aggiornamento contenuto
        Me.Albero.BeginUpdate()

        ' ********************************************************************************
        ' *** Recupero informazioni dal nodo ORGANIZZAZIONE da esplodere
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        ' ********************************************************************************
        ' *** Gestione ANTI-FLICKERING
        If NodoPadre.FirstNode Is Nothing = False Then
            NodoFiglio = NodoPadre.FirstNode
            IndiceInferiore = NodoPadre.FirstNode.Index
            IndiceSuperiore = NodoPadre.LastNode.Index
            For Indice = IndiceInferiore To IndiceSuperiore
                ' *** Qui vado ad eliminare nodi non presenti nella lista da visualizzare
                Nodo = NodoFiglio
                ' NodoFiglio is moved on before Nodo can be removed, because a detached node no
                ' longer leads to its old siblings. With children [wait, X, Y] and indices 0 to 2,
                ' the steps are: Nodo=wait, NodoFiglio=X, wait removed; Nodo=X, NodoFiglio=Y;
                ' Nodo=Y with no advance, because Y is the last.
                If Indice <> IndiceSuperiore Then NodoFiglio = NodoFiglio.NextNode
                ' Only children whose Tag reports NessunNodo are removed: the wait message and
                ' earlier access-denied nodes. Real type nodes survive and are matched again by
                ' SID below.
                If Nodo.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.NessunNodo Then
                    ' *** Elimino il nodo perché corrisponde al messaggio di ATTENDERE
                    Nodo.Remove()
                End If
            Next

        End If

        ' As in the single-value loader, a connection failure only sets ErroreLettura and the
        ' message. The Finally block still restores the tree and the cursor.
        ConnessioneDatabase = New SqlConnection(ObjSP.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ConnessioneDatabase.Open()
            ' *** Connessione alla base dati EFFETTUATA
        Catch ex As Exception
            ' *** Connessione alla base dati NON EFFETTUATA
            ErroreLettura = True
            MessaggioErrore = ex.Message
        End Try

        Try
        If ErroreLettura = False Then
            ' ********************************************************************************
            ' *** Connessione alla base dati EFFETTUATA
            If Me.ProgressBarCaricamentoDati_internal Is Nothing = False Then
                ' *******************************************************
                ' *** Gestire Progress bar durante aggiornamento dati
                ConnessioneDatabaseAperta = True
                Me.ProgressBarCaricamentoDati_internal.Visible = True
                ' *******************************************************
                ' *** Conto il numero dei record di cui effettuare l'importazione
                QueryString = "Select count(*) as NumeroRecord"
                ' The count uses the same WHERE clause as the main query, so Maximum matches the
                ' number of rows the loop expects to read.
                QueryString = QueryString & " from TipiProblema1"
                QueryString = QueryString & " where SIDOrganizzazione = @SIDOrganizzazione"
                QueryString = QueryString & "   and SIDTipoProblema1 <> @GuidSistema"

                SQLQuery = New SqlClient.SqlCommand(QueryString, ConnessioneDatabase)
                SQLQuery.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                SQLQuery.Parameters.AddWithValue("@GuidSistema", FunzioniRentador.GUID_SISTEMA)

                Try
                    RecordTabella = SQLQuery.ExecuteReader()
                Catch ex As Exception
                    ' *** Lettura NON riuscita
                    ErroreLettura = True
                    MessaggioErrore = ex.Message
                End Try

                If ErroreLettura = False Then
                    ' *** Lettura riuscita
                    With RecordTabella
                        If .HasRows() Then
                            .Read()

                            ' count(*) returns an int, read with GetInt32. It is kept in a Long
                            ' and narrowed again when assigned to Maximum.
                            NumeroTipiProblema1 = .GetInt32(0)
                            ' *** Assegno alla progress bar il numero dei possibile valori
                            Me.ProgressBarCaricamentoDati_internal.Maximum = NumeroTipiProblema1

                        Else
                            ' *** Assegno alla progress bar il numero dei possibile valori
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        .Close()

                    End With

                Else
                    ' *** creo nodo di accesso negato
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunNodo)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1_VIETATO)
                End If

                ' *******************************************************
                ' *** Fine gestione Progress bar
            Else
                ' *******************************************************
                ' *** NON effettuare gestione progress bar
                ConnessioneDatabaseAperta = False
                ' Without a progress bar the count is skipped entirely and loading always proceeds
                ' to the main query.
                ErroreLettura = False
            End If

            If ErroreLettura = False Then
                ' *******************************************************
                ' *** resetto il contatore delle letture
                If ConnessioneDatabaseAperta Then
                    ' Indice is reused as the row counter for the progress bar, starting from 0.
                    Indice = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = Indice
                End If
                ' ***************************************************
                ' *** Caricamento dati dalla base dati
                QueryString = "Select SIDTipoProblema1, DescrizioneTipoProblema1"
                QueryString = QueryString & " from TipiProblema1"
                QueryString = QueryString & " where SIDOrganizzazione = @SIDOrganizzazione"
                QueryString = QueryString & "   and SIDTipoProblema1 <> @GuidSistema"
                QueryString = QueryString & " order by DescrizioneTipoProblema1"

                SQLQuery = New SqlClient.SqlCommand(QueryString, ConnessioneDatabase)
                SQLQuery.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                SQLQuery.Parameters.AddWithValue("@GuidSistema", FunzioniRentador.GUID_SISTEMA)

                Try
                    RecordTabella = SQLQuery.ExecuteReader()
                Catch ex As Exception
                    ' *** Lettura NON riuscita
                    ErroreLettura = True
                    MessaggioErrore = ex.Message
                End Try

                If ErroreLettura = False Then
                    ' *** Lettura riuscita
                    With RecordTabella
                        ' Unlike the single-value loader, every row is read. Each row is
                        ' reconciled with the current children, which include children added by
                        ' earlier rows of this same loop.
                        If .HasRows() Then
                            ' *** TABELLA PIENA
                            Do While (.Read())
                                ' *** Porzione di codice che posso utilozzare per gestire la Proress bar
                                If ConnessioneDatabaseAperta Then
                                    Indice = Indice + 1
                                    ' The guard keeps Value within Maximum, which a ProgressBar
                                    ' requires. If rows were added between the count and this
                                    ' query, for example a count of 5 and 6 rows read, the sixth
                                    ' row leaves the bar at 5 instead of throwing.
                                    If Indice <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = Indice
                                    End If
                                End If

                                ' *** Leggo le informazioni dal database
                                SIDTipoProblema1 = .GetGuid(0)
                                DescrizioneTipoProblema1 = Trim(.GetString(1))

                                If SIDTipoProblema1 = FunzioniRentador.GUID_SISTEMA Then
                                    ' *** Detto tipo problema corrisponde all'elemento indefinito
                                    DescrizioneTipoProblema1 = My.Resources.Tipo_problema_non_definito
                                End If

                                ' This is the same reconciliation as in the single-value loader: a
                                ' linear scan by SIDTipoProblema1, rename on match, add a new
                                ' child otherwise.
                                NodoFiglio = NodoPadre.FirstNode
                                NodoPresente = False

                                If NodoPadre.FirstNode Is Nothing Then
                                    ' *** Il nodo è vuoto
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneTipoProblema1)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1)

                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    Nodo.Tag.SIDTipoProblema1 = SIDTipoProblema1

                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)
                                Else
                                    ' *** Il nodo NON è vuoto
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' *** Ricerco elemento
                                        If NodoFiglio.Tag.SIDTipoProblema1 = SIDTipoProblema1 Then
                                            ' *** Elemento trovato
                                            NodoPresente = True
                                            Nodo = NodoFiglio
                                            Nodo.Text = DescrizioneTipoProblema1
                                        End If
                                        NodoFiglio = NodoFiglio.NextNode
                                    Next IndiceFiglio

                                    If NodoPresente = False Then
                                        ' *** Creo il nuovo nodo
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneTipoProblema1)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1)

                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        Nodo.Tag.SIDTipoProblema1 = SIDTipoProblema1

                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)
                                    End If
                                End If

                                ' This runs for every row, on the child just matched or created,
                                ' so each type node gets its first TipoProblema2 value beneath it.
                                ' It is called while this reader is still open.
                                Call CaricaTipiProblema2_350PrimoValore(Nodo)
                            Loop
                            ' *** TABELLA PIENA
                        End If

                        ' The reader is closed before the Finally block closes the connection.
                        .Close()
                    End With
                Else
                    ' *** creo nodo di accesso negato
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunNodo)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1_VIETATO)
                End If

            End If

        Else
            ' A connection failure shows the message box. No nodes are added, but placeholders
            ' removed earlier stay removed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' The Finally block runs on success, on handled failures and on propagating exceptions. It
        ' always closes the connection, resumes painting and restores the cursor.
        ConnessioneDatabase.Close()

        ' *****************************************************************
        ' *** Se la progress bar è visibile la resetto
        If ConnessioneDatabaseAperta Then
            ' The progress bar is hidden only when this call made it visible.
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' ********************************************************************************
        ' *** Ripristino cursore PUNTATORE come richiesto da MICROSOFT
        Me.Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

End Class
