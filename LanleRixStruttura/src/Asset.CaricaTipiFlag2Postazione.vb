' Fills a tree node with child nodes for the Flag2Postazione types stored in the
' TipiFlag2Postazione table. The database is the one named by the parent node's Tag. Both methods
' read the server, database, configuration, version and organization SID from NodoPadre.Tag and
' copy them onto each new child's Tag, so the child carries the same database context.
' CaricaTipiFlag2PostazionePrimoValore loads only the row whose SID equals GUID_SISTEMA.
' CaricaTipiFlag2Postazione loads the organization's rows in description order, first removing
' placeholder children, driving the optional progress bar and suspending tree redraw. In both, a
' child with the same SID is renamed instead of duplicated, a failed query adds a red
' access-denied node, and a failed connection shows a message box.
Imports System.Data.SqlClient 
Imports System.Windows.Forms.ComponentModel.Com2Interop

Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Imports LanleRix.Forms.DataGridViewLanlerix
Imports LanleRix.ModuliComuni

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


#Region " Variabili"

#End Region

#Region " Proprietà"

#End Region

#Region " Metodi "

    ''' <summary>
    ''' Adds or refreshes one child under NodoPadre for the system-GUID row of the parent's
    ''' organization. Unlike CaricaTipiFlag2Postazione, it does not mark the parent open, remove
    ''' placeholder children, show progress or call BeginUpdate on the tree.
    ''' </summary>
    Private Sub CaricaTipiFlag2PostazionePrimoValore(ByRef NodoPadre As TreeNode)

        Dim Nodo As New TreeNode
        Dim NodoInterno As TreeNode

        Dim NomeServer As String

        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim SIDOrganizzazione As Guid
        Dim nodoEsistente As Boolean
        Dim ConnessioneAlServer As SqlClient.SqlConnection

        Dim Comando As SqlClient.SqlCommand
        Dim strComando As String
        Dim DatiComando As SqlClient.SqlDataReader

        Dim ErroreComando As Boolean
        Dim ErroreSQL As Boolean
        Dim MessaggioErrore As String

        Dim SIDFlag2Postazione As Guid
        Dim DescrizioneFlag2Postazione As String

        Dim SP As SP

        ' Tag is read late bound, so it must expose these members at run time or the call fails
        ' here.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        'Formattazione della stringa di interrogazione
        SP = New SP(ConnectionTimeOut_internal)

        'Apro la connessione al primo database dell'elenco
        ConnessioneAlServer = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        ' A failed Open is recorded in ErroreComando instead of being thrown, so the method ends
        ' with a message box and leaves the tree unchanged.
        Try
            'Apro la connessione
            ConnessioneAlServer.Open()

        Catch ex As Exception
            ErroreComando = True
            MessaggioErrore = ex.Message

        End Try

        If Not ErroreComando Then

            'Recupero i tipi Flag2Postazione
            strComando = "Select SIDFlag2Postazione, DescrizioneFlag2Postazione"
            strComando = strComando & " from TipiFlag2Postazione"
            strComando = strComando & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Filtering on both the organization and GUID_SISTEMA narrows the result to the system
            ' row; only the first returned row is read below.
            strComando = strComando & "   and SIDFlag2Postazione = @SIDFlag2Postazione" 'GUID di sistema

            Comando = New SqlClient.SqlCommand(strComando, ConnessioneAlServer)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDFlag2Postazione", FunzioniRentador.GUID_SISTEMA)

            ' If ExecuteReader throws, DatiComando stays Nothing and the Else branch below adds an
            ' access-denied node instead of reading.
            Try
                'Leggo i tipi Flag2Postazione
                DatiComando = Comando.ExecuteReader

            Catch ex As Exception
                ErroreSQL = True
                MessaggioErrore = ex.Message

            End Try

            If Not ErroreSQL Then

                Try
                With DatiComando

                    ' With zero rows nothing is added or renamed, but the Finally block still
                    ' closes the reader and the connection.
                    If .HasRows Then

                        .Read()

                        SIDFlag2Postazione = .GetGuid(0)
                        DescrizioneFlag2Postazione = Trim(.GetString(1))

                        ' The returned row carries GUID_SISTEMA because of the query filter, so
                        ' its stored description is replaced by the localized "flag not defined"
                        ' text.
                        If SIDFlag2Postazione = FunzioniRentador.GUID_SISTEMA Then
                            DescrizioneFlag2Postazione = My.Resources.Resources.Flag_non_definito

                        End If

                        'Verifico che il ramo non sia già stato inserito

                        NodoInterno = NodoPadre.FirstNode
                        nodoEsistente = False

                        ' An empty parent gets the node directly, because the scan below starts
                        ' from FirstNode and LastNode, which need at least one child.
                        If NodoPadre.FirstNode Is Nothing = True Then

                            'Creo il nodo
                            Nodo = NodoPadre.Nodes.Add(DescrizioneFlag2Postazione)

                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag2Postazione)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase

                            Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            Nodo.Tag.SIDFlag2Postazione = SIDFlag2Postazione

                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)

                        Else

                            ' The counter only fixes how many times the loop runs; NodoInterno
                            ' walks the siblings through NextNode. Each child's Tag must expose
                            ' SIDFlag2Postazione, and GUIDs are compared as strings. The loop does
                            ' not stop at a match, so every child with the same SID is renamed.
                            ' Example: children at indices 0 to 2 give three iterations, ending
                            ' with NodoInterno past the last child.
                            For i As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                'Controllo la presenza del Flag2Postazione nei nodi figli
                                If NodoInterno.Tag.SIDFlag2Postazione.ToString = SIDFlag2Postazione.ToString Then
                                    'Esiste già, aggiorno il testo del ramo

                                    nodoEsistente = True
                                    Nodo = NodoInterno
                                    Nodo.Text = DescrizioneFlag2Postazione

                                End If

                                NodoInterno = NodoInterno.NextNode

                            Next

                            ' A node is appended only when no child matched, so repeated calls
                            ' refresh the text instead of adding duplicates.
                            If Not nodoEsistente Then
                                'Non esiste, devo inserire il nodo

                                'Creo il nodo
                                Nodo = NodoPadre.Nodes.Add(DescrizioneFlag2Postazione)

                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag2Postazione)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase

                                Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                Nodo.Tag.SIDFlag2Postazione = SIDFlag2Postazione

                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)

                            End If

                        End If

                    End If

                    ' Closing the reader again in Finally is harmless, because Close on an already
                    ' closed SqlDataReader does nothing.
                    .Close()

                End With
                Finally
                    ' Reached only when ExecuteReader succeeded, so DatiComando is set here. The
                    ' connection is released even if building the node throws.
                    DatiComando.Close()
                    ConnessioneAlServer.Close()
                End Try

            Else

                ' A failed query leaves a red NessunTipoNodo placeholder;
                ' CaricaTipiFlag2Postazione removes children of that type the next time it runs.
                Nodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = System.Drawing.Color.Red

                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunTipoNodo)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                ' Closed explicitly because the Try/Finally above covers only the path where the
                ' reader was obtained.
                ConnessioneAlServer.Close()

            End If

        Else

            'Errore
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the Flag2Postazione children of NodoPadre for its organization. Existing children
    ''' with a matching SID are renamed in place, and rows with no matching child are appended.
    ''' </summary>
    Private Sub CaricaTipiFlag2Postazione(ByRef NodoPadre As TreeNode)

        Dim Nodo As New TreeNode
        Dim NodoInterno As TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim SIDOrganizzazione As Guid
        Dim nodoEsistente As Boolean
        Dim ConnessioneAlServer As SqlClient.SqlConnection

        Dim Comando As SqlClient.SqlCommand
        Dim strComando As String
        Dim DatiComando As SqlClient.SqlDataReader

        Dim ErroreComando As Boolean
        Dim ErroreSQL As Boolean
        Dim MessaggioErrore As String

        Dim SIDFlag2Postazione As Guid
        Dim DescrizioneFlag2Postazione As String

        Dim SP As SP

        Dim Progress As Int64
        Dim ProgressMax As Int64

        Dim Caricamento As Boolean
        Dim ValoreRecord As Int64

        ' Set before any query runs, so the parent stays marked open even if the load fails.
        NodoPadre.Tag.NodoAperto = True

        ' The hourglass cursor and BeginUpdate are undone in the outer Finally by
        ' MostraCursoreDefault and EndUpdate.
        RaiseEvent MostraCursoreClessidra()

        Albero.BeginUpdate()

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        'Formattazione della stringa di interrogazione
        SP = New SP(ConnectionTimeOut_internal)

        'Cancello tutti i sotto nodi che fossero di tipo nessun elemento
        If Not NodoPadre.FirstNode Is Nothing Then

            ' ProgressMax is taken before any removal, so the iteration count stays the original
            ' number of children.
            NodoInterno = NodoPadre.FirstNode
            ProgressMax = NodoPadre.LastNode.Index

            For Progress = NodoPadre.FirstNode.Index To ProgressMax

                Nodo = NodoInterno

                ' NodoInterno is advanced before Nodo may be removed, because a removed node no
                ' longer links to its old siblings. On the last index there is no next sibling to
                ' reach. Example: children 0, 1 and 2, with 1 a placeholder. Pass 0 keeps child 0,
                ' pass 1 moves to child 2 then removes child 1, and pass 2 handles child 2 without
                ' advancing.
                If Progress <> ProgressMax Then
                    NodoInterno = NodoInterno.NextNode

                End If

                ' Removes the red access-denied placeholders left by an earlier failed load, so
                ' they do not pile up.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.NessunTipoNodo Then
                    'Se è di tipo lo cancello
                    Nodo.Remove()

                End If

            Next

        End If


        'Apro la connessione al primo database dell'elenco
        ConnessioneAlServer = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        ' The outer Try makes sure the connection, progress bar, tree redraw and cursor are
        ' restored on every path below.
        Try

        ' A failed Open is recorded in ErroreComando; the outer Finally still runs the cleanup.
        Try
            'Apro la connessione
            ConnessioneAlServer.Open()

        Catch ex As Exception
            ErroreComando = True
            MessaggioErrore = ex.Message

        End Try

        If Not ErroreComando Then

            ' The progress bar is optional. Without it, Caricamento stays False, the count query
            ' is skipped and ErroreSQL is reset so the load still runs.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then

                Caricamento = True
                ProgressBarCaricamentoDati_internal.Visible = True

                'Calcolo il numero di record da mostrare per poi indicarne il massimale alla progress bar di caricamento
                strComando = "Select count(*) as NumeroRecord"
                ' The count uses the same filter as the load query below, so Maximum matches the
                ' number of rows expected.
                strComando = strComando & " from TipiFlag2Postazione"
                strComando = strComando & " where SIDOrganizzazione = @SIDOrganizzazione"

                Comando = New SqlClient.SqlCommand(strComando, ConnessioneAlServer)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

                Try
                    'Leggo il numero di record Flag2Postazione
                    DatiComando = Comando.ExecuteReader

                Catch ex As Exception
                    ErroreSQL = True
                    MessaggioErrore = ex.Message

                End Try

                If Not ErroreSQL Then

                    With DatiComando

                        If .HasRows Then

                            .Read()

                            ' count(*) comes back as an int, so it is read with GetInt32 and
                            ' widened into the Int64 ValoreRecord.
                            ValoreRecord = .GetInt32(0)

                            ProgressBarCaricamentoDati_internal.Maximum = ValoreRecord

                        Else

                            ' count(*) without GROUP BY returns one row, so this branch serves
                            ' only as a fallback that leaves the bar empty.
                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        .Close()

                    End With

                Else
                    ' Because ErroreSQL stays True, the main query is skipped and this placeholder
                    ' is the only node added.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red

                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunTipoNodo)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)

                End If

            Else
                ' Resetting ErroreSQL lets the load below run when there is no progress bar to
                ' size.
                Caricamento = False
                ErroreSQL = False

            End If

            If Not ErroreSQL Then

                If Caricamento Then
                    ' Progress still holds the last index of the removal loop, so it is reset to 0
                    ' before counting rows.
                    Progress = 0
                    ProgressBarCaricamentoDati_internal.Value = Progress

                End If

                'Recupero i tipi Flag2Postazione
                strComando = "Select SIDFlag2Postazione, DescrizioneFlag2Postazione"
                strComando = strComando & " from TipiFlag2Postazione"
                strComando = strComando & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Ordering by description makes new children appear alphabetically; existing
                ' children keep their position and only get their text updated.
                strComando = strComando & " order by DescrizioneFlag2Postazione"

                Comando = New SqlClient.SqlCommand(strComando, ConnessioneAlServer)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

                Try
                    'Leggo i tipi Flag2Postazione
                    DatiComando = Comando.ExecuteReader

                Catch ex As Exception
                    ErroreSQL = True
                    MessaggioErrore = ex.Message

                End Try

                If Not ErroreSQL Then

                    With DatiComando

                        If .HasRows Then

                            Do While .Read

                                If Caricamento Then
                                    'Aggiornamento della progress bar
                                    Progress = Progress + 1
                                    ' The guard keeps Value within Maximum, since ProgressBar
                                    ' rejects a larger Value. Example: Maximum 3 and a fourth row
                                    ' added after the count gives Progress 4, which is skipped.
                                    If Progress <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Progress

                                    End If

                                End If

                                ' GetGuid and GetString need non-NULL columns; a NULL description
                                ' would throw here.
                                SIDFlag2Postazione = .GetGuid(0)
                                DescrizioneFlag2Postazione = Trim(.GetString(1))

                                ' The system-GUID row is shown with the localized "flag not
                                ' defined" text instead of its stored description.
                                If SIDFlag2Postazione = FunzioniRentador.GUID_SISTEMA Then
                                    DescrizioneFlag2Postazione = My.Resources.Resources.Flag_non_definito

                                End If

                                'Verifico che il ramo non sia già stato inserito

                                NodoInterno = NodoPadre.FirstNode
                                nodoEsistente = False

                                ' Only the first row added to an empty parent takes this path;
                                ' after that, FirstNode exists. Example: three rows on an empty
                                ' parent. Row one is added directly, row two scans one child, and
                                ' row three scans two.
                                If NodoPadre.FirstNode Is Nothing = True Then

                                    'Creo il nodo
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneFlag2Postazione)

                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag2Postazione)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase

                                    Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    Nodo.Tag.SIDFlag2Postazione = SIDFlag2Postazione

                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)

                                Else

                                    ' Same sibling walk as in
                                    ' CaricaTipiFlag2PostazionePrimoValore: every child whose SID
                                    ' matches is renamed, and the counter only bounds the
                                    ' iterations.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        'Controllo la presenza del Flag2Postazione nei nodi figli
                                        If NodoInterno.Tag.SIDFlag2Postazione.ToString = SIDFlag2Postazione.ToString Then
                                            'Esiste già, aggiorno il testo del ramo

                                            nodoEsistente = True
                                            Nodo = NodoInterno
                                            Nodo.Text = DescrizioneFlag2Postazione

                                        End If

                                        NodoInterno = NodoInterno.NextNode

                                    Next

                                    ' An unmatched row is appended at the end of the children,
                                    ' after any kept ones.
                                    If Not nodoEsistente Then
                                        'Non esiste, devo inserire il nodo

                                        'Creo il nodo
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneFlag2Postazione)

                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag2Postazione)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase

                                        Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        Nodo.Tag.SIDFlag2Postazione = SIDFlag2Postazione

                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE)

                                    End If

                                End If

                            Loop

                        End If

                        ' The reader is closed here before the outer Finally closes the
                        ' connection.
                        .Close()

                    End With

                Else

                    ' A failure of the main query is shown the same way as a failed count: a red
                    ' NessunTipoNodo child that the next run removes.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red

                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NessunTipoNodo)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE_VIETATO)

                End If

            End If

        Else
            'Errore
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)

        End If

        Finally
        ' Runs on success, on query failure and when Open failed; Close on a connection that never
        ' opened is allowed.
        ConnessioneAlServer.Close()

        ' The bar is hidden only if this call showed it, so a missing bar is never touched.
        If Caricamento Then ProgressBarCaricamentoDati_internal.Visible = False

        ' Paired with BeginUpdate at the start; without it the tree would stop redrawing.
        Albero.EndUpdate()

        ' Restores the cursor changed by MostraCursoreClessidra at the start.
        RaiseEvent MostraCursoreDefault()

        End Try

    End Sub

#End Region

End Class
