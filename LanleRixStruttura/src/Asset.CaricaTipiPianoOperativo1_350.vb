' Builds the tree branch under an organization node from the TipiPianoOperativo1 rows of that
' organization, passing server, database, configuration, version and organization id from each
' parent's Tag to each child's Tag. A light routine reads only the first matching row and adds or
' renames one child. A full routine first removes earlier access-denied children, counts the rows
' to size an optional progress bar, then adds or renames a child for every row and hands each one
' to CaricaTipiPianoOperativo2_350PrimoValore. Both match existing children by the
' SIDTipoPianoOperativo1 kept in their Tag, so nodes already in the tree are reused rather than
' replaced. A failed query leaves a red access-denied child, and a failed connection only shows a
' message box.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " OPERAZIONI SUL TIPOPIANOOPERATIVO1 (Imposta in base dei diritti)"

    ''' <summary>
    ''' Adds or refreshes a single child under NodoPadre for the first type in description order.
    ''' NodoPadre.Tag is read late-bound and must expose NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione, or the first read throws
    ''' before any connection is made.
    ''' </summary>
    Private Sub CaricaTipiPianoOperativo1_350PrimoValore(ByRef NodoPadre As TreeNode)

        Dim NodoAppoggio As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim IndiceNodo As Integer
        Dim NodoTrovato As Boolean
        Dim NodoIterazione As TreeNode
        Dim SC As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SqlDtr As SqlDataReader = Nothing
        Dim CommiErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Stringa_Sql As String
        Dim SIDTipoPianoOperativo1 As Guid
        Dim SIDOrganizzazione As Guid
        Dim DescrizioneTipoPianoOperativo1 As String
        ' The SP instance gets the control's connection timeout and is used here only to build the
        ' connection string from the server and database names taken from the parent tag.
        Dim ModuloSP As New SP(ConnectionTimeOut_internal)

        'Lettura delle info del NodoPadre

        'Server
        NomeServer = NodoPadre.Tag.NomeServer

        'Database
        NomeDataBase = NodoPadre.Tag.NomeDataBase

        'Recupera la configurazioneLanleRix
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        'Recupera la versione del Database
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'Recupera il SIDOrganizzazione del NodoPadre
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        'Apre la connessione con il database
        SC = New SqlConnection(ModuloSP.StringaConnessione(NomeServer,
                                                           NomeDataBase))
        ' The outer Try exists so the Finally closes the reader and the connection on every path,
        ' including exceptions raised while the tree nodes are being built.
        Try

        ' An open failure is recorded in CommiErrore and MessaggioErrore instead of being thrown,
        ' which sends control to the message-box branch at the end.
        Try
            SC.Open()
        Catch Errore As Exception
            CommiErrore = True
            MessaggioErrore = Errore.Message
        End Try

        If CommiErrore = False Then

            '*********************************************
            '*                                           *
            '* MODULO CARICAMENTO DEL TIPOPIANOOPERATIVO1*
            '*                                           *
            '*********************************************

            'Definizione della Stringa_Sql
            Stringa_Sql = "Select SIDTipoPianoOperativo1, DescrizioneTipoPianoOperativo1"
            ' The filter keeps only the parent's organization and drops the GUID_SISTEMA row. The
            ' ordering makes the single row read below the alphabetically first remaining type.
            Stringa_Sql = Stringa_Sql & " from TipiPianoOperativo1"
            Stringa_Sql = Stringa_Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa_Sql = Stringa_Sql & "   and SIDTipoPianoOperativo1 <> @GuidSistema"
            Stringa_Sql = Stringa_Sql & " order by DescrizioneTipoPianoOperativo1"

            SqlCmd = New SqlCommand(Stringa_Sql, SC)
            ' Both ids go in as typed UniqueIdentifier parameters, so the Guid values are never
            ' concatenated into the SQL text.
            SqlCmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
            SqlCmd.Parameters.Add("@GuidSistema", SqlDbType.UniqueIdentifier).Value = GUID_SISTEMA

            ' A failure here is not reported as a connection error: the Else branch further down
            ' turns it into an access-denied child node.
            Try
                SqlDtr = SqlCmd.ExecuteReader
            Catch Errore As Exception
                CommiErrore = True
                MessaggioErrore = Errore.Message
            End Try

            If CommiErrore = False Then

                ' An empty result adds nothing to NodoPadre, and the reader is still closed below.
                With SqlDtr

                    'Operazioni con tabella dotata di record
                    If .HasRows = True Then

                        'Legge il primo TipoPianoOperativo1
                        .Read()

                        'per estrarre il SIDTipoPianoOperativo1
                        SIDTipoPianoOperativo1 = .GetGuid(0)
                        'per estrarre la DescrizioneTipoPianoOperativo1
                        DescrizioneTipoPianoOperativo1 = Trim(.GetString(1))

                        'Se il tipo piano operativo e' quello "sistema" allora
                        'ne forza il nome con il gergo
                        If SIDTipoPianoOperativo1 = GUID_SISTEMA Then
                            DescrizioneTipoPianoOperativo1 = My.Resources.Piano_Operativo_predefinito
                        End If

                        'Costruisce il prossimo nodo relativo al tipoPianoOperativo1
                        NodoIterazione = NodoPadre.FirstNode

                        'Determina se iscrivendo il TipoPianoOperativo1, caricera' o meno gia' qualche riga
                        NodoTrovato = False

                        ' If the parent has no children there is nothing to match, so the node is
                        ' created directly with the same setup used for a new node in the search
                        ' branch.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoAppoggio = NodoPadre.Nodes.Add(DescrizioneTipoPianoOperativo1)
                            NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo1)

                            ' The child's tag receives the same context read from NodoPadre above,
                            ' plus its own type id, which later code matches against.
                            NodoAppoggio.Tag.NomeServer = NomeServer
                            NodoAppoggio.Tag.NomeDataBase = NomeDataBase
                            NodoAppoggio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoAppoggio.Tag.VersioneDataBase = VersioneDataBase
                            NodoAppoggio.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoAppoggio.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1

                            ' IndexOfKey looks the icon up by key in the shared image list; it
                            ' yields -1 when the key is not in the list.
                            NodoAppoggio.ImageIndex =
                                Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)
                            NodoAppoggio.SelectedImageIndex =
                                Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)
                        Else
                            ' The For bounds only fix how many steps are taken, and NodoIterazione
                            ' moves one sibling per step through NextNode. The loop does not stop
                            ' on a match, so every child with the same SID is renamed and
                            ' NodoAppoggio ends on the last one. Example: children X(sid A) and
                            ' Y(sid B), row sid B gives two steps, with the match on the second.
                            For IndiceNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Tag is late-bound, so every existing child, whatever its node
                                ' kind, must expose SIDTipoPianoOperativo1 for this comparison to
                                ' run.
                                If NodoIterazione.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1 Then
                                    NodoTrovato = True
                                    NodoAppoggio = NodoIterazione

                                    ' A matching child keeps its identity and expansion state;
                                    ' only its text is refreshed from the database.
                                    NodoAppoggio.Text = DescrizioneTipoPianoOperativo1
                                End If

                                NodoIterazione = NodoIterazione.NextNode

                            Next IndiceNodo

                            ' Nodes.Add appends after the existing children, so a newly found type
                            ' goes at the end rather than at its alphabetical position.
                            If NodoTrovato = False Then
                                NodoAppoggio = NodoPadre.Nodes.Add(DescrizioneTipoPianoOperativo1)
                                NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo1)

                                NodoAppoggio.Tag.NomeServer = NomeServer
                                NodoAppoggio.Tag.NomeDataBase = NomeDataBase
                                NodoAppoggio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoAppoggio.Tag.VersioneDataBase = VersioneDataBase
                                NodoAppoggio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoAppoggio.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1

                                NodoAppoggio.ImageIndex =
                                    Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)
                                NodoAppoggio.SelectedImageIndex =
                                    Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)
                            End If
                        End If

                    End If

                    ' The reader has to be closed here, inside the success branch. The Finally
                    ' closes it again, and a second Close on a SqlDataReader does nothing.
                    .Close()

                End With

            Else

                'Segnalazione di accesso vietato
                NodoAppoggio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                ' The Vietato tag marks this placeholder so that CaricaTipiPianoOperativo1_350
                ' removes it on its next run before it reloads the branch.
                NodoAppoggio.ForeColor = System.Drawing.Color.Red
                NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vietato)
                NodoAppoggio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO)
                NodoAppoggio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO)
            End If

        Else

            ' A connection failure adds no node; the user only sees the server's error text
            ' appended to the localized prefix.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If
        Finally
            ' SqlDtr stays Nothing when ExecuteReader was never reached or failed, which is why it
            ' is checked before Close.
            If Not SqlDtr Is Nothing Then SqlDtr.Close()
            SC.Close()
        End Try


    End Sub

    ''' <summary>
    ''' Loads every type for the parent's organization under NodoPadre, reusing matching children
    ''' and creating the missing ones, then asks each node to load its own first lower-level value.
    ''' Children whose SID no longer comes back from the query are left in place.
    ''' </summary>
    Private Sub CaricaTipiPianoOperativo1_350(ByRef NodoPadre As TreeNode)

        Dim NodoAppoggio As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim Contatore As Long
        Dim IndiceAppoggio As Long
        Dim NodoTrovato As Boolean
        Dim NodoIterazione As TreeNode
        Dim SC As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SqlDtr As SqlDataReader = Nothing
        Dim CommiErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Stringa_Sql As String
        Dim SIDTipoPianoOperativo1 As Guid
        Dim SIDOrganizzazione As Guid
        Dim DescrizioneTipoPianoOperativo1 As String
        Dim NumeroRecord As Long
        Dim ProgressBarAppesa As Boolean
        ' Contatore and IndiceAppoggio serve twice: first for the removal of old children, then as
        ' the progress counter and as the index of the inner search loop.
        Dim ModuloSP As New SP(ConnectionTimeOut_internal)

        'Imposta lo stato di apertura del NodoPadre ad aperto
        NodoPadre.Tag.NodoAperto = True

        'Mostra il cursore "clessidra" sul form
        RaiseEvent MostraCursoreClessidra()

        ' BeginUpdate suspends tree redrawing during the bulk changes; the matching EndUpdate is
        ' in the Finally block.
        Me.Albero.BeginUpdate()

        'Lettura delle info del NodoPadre

        'Server
        NomeServer = NodoPadre.Tag.NomeServer

        'Database
        NomeDataBase = NodoPadre.Tag.NomeDataBase

        'Recupera la configurazioneLanleRix
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        'Recupera la versione del Database
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'Recupera il SIDOrganizzazione del NodoPadre
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        'Cancella gli eventuali figli impostati con un tipo nodo diverso
        'dall'attuale

        If NodoPadre.FirstNode Is Nothing = False Then
            ' Children from an earlier failed load are removed here. Only nodes tagged Vietato are
            ' deleted, and all other children stay so the row loop below can match and reuse them.
            NodoIterazione = NodoPadre.FirstNode

            ' The last index is captured before any removal. Removing nodes renumbers the
            ' siblings, so the loop still runs once for each child that existed at the start.
            IndiceAppoggio = NodoPadre.LastNode.Index

            For Contatore = NodoPadre.FirstNode.Index To IndiceAppoggio
                ' The current node is set aside and the iterator moves on before any Remove. After
                ' removal, the detached node's NextNode could no longer lead to the rest of the
                ' list.
                NodoAppoggio = NodoIterazione

                ' On the final step the iterator is not advanced, so it stays on the last node
                ' instead of moving past it.
                If (Contatore <> IndiceAppoggio) Then NodoIterazione = NodoIterazione.NextNode

                If NodoAppoggio.Tag.TipoNodo = TipoNodoAlberoStruttura.Vietato Then
                    NodoAppoggio.Remove()
                End If

            Next

        End If

        'Apre la connessione con il database
        SC = New SqlConnection(ModuloSP.StringaConnessione(NomeServer,
                                                           NomeDataBase))
        Try

        Try
            ' As in the light routine, an open failure becomes flags and leads to the message box
            ' at the bottom.
            SC.Open()
        Catch Errore As Exception
            CommiErrore = True
            MessaggioErrore = Errore.Message
        End Try


        If CommiErrore = False Then

            '***********************
            '*                     *
            '* PROGRESS BAR ATTESA *
            '*                     *
            '***********************

            If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then

                ' ProgressBarAppesa records that this call made the bar visible, so the Finally
                ' knows to hide it again.
                ProgressBarAppesa = True

                Me.ProgressBarCaricamentoDati_internal.Visible = True

                'Definizione della Stringa_Sql
                Stringa_Sql = "Select count(*) as NumeroRecord"
                ' The count uses the same organization and system-row filter as the main query, so
                ' Maximum matches the number of rows that query returns.
                Stringa_Sql = Stringa_Sql & " from TipiPianoOperativo1"
                Stringa_Sql = Stringa_Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
                Stringa_Sql = Stringa_Sql & "   and SIDTipoPianoOperativo1 <> @GuidSistema"

                SqlCmd = New SqlCommand(Stringa_Sql, SC)
                SqlCmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                SqlCmd.Parameters.Add("@GuidSistema", SqlDbType.UniqueIdentifier).Value = GUID_SISTEMA

                Try
                    SqlDtr = SqlCmd.ExecuteReader
                Catch Errore As Exception
                    CommiErrore = True
                    MessaggioErrore = Errore.Message
                End Try

                If CommiErrore = False Then
                    With SqlDtr

                        'Operazioni con tabella dotata di record
                        If .HasRows = True Then

                            ' NumeroRecord comes from the one aggregate row and becomes the bar's
                            ' Maximum.
                            .Read()
                            'per estrarre il NumeroRecord
                            NumeroRecord = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord

                        Else

                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        .Close()

                    End With

                Else

                    ' A failed count leaves CommiErrore True, so the main load below is skipped
                    ' and only this access-denied child is added. The bar was already shown and is
                    ' hidden in the Finally.
                    NodoAppoggio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoAppoggio.ForeColor = System.Drawing.Color.Red
                    NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vietato)

                    NodoAppoggio.ImageIndex =
                        Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO)
                    NodoAppoggio.SelectedImageIndex =
                        Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO)

                End If

            Else

                ' Without a progress bar the count query is skipped entirely and loading goes
                ' straight to the main query.
                ProgressBarAppesa = False

                CommiErrore = False

            End If

            If CommiErrore = False Then

                If ProgressBarAppesa = True Then

                    ' The counter left over from the removal loop is reset so the bar starts empty
                    ' before the first row.
                    Contatore = 0

                    Me.ProgressBarCaricamentoDati_internal.Value = Contatore

                End If

                '*****************************
                '*                           *
                '* CARICAMENTO TIPIPIANOOPERATIVO *
                '*                           *
                '*****************************

                'Definizione della Stringa_Sql
                Stringa_Sql = "Select SIDTipoPianoOperativo1, DescrizioneTipoPianoOperativo1"
                ' This is the same filter and ordering as the light routine, but here every row is
                ' processed, not just the first.
                Stringa_Sql = Stringa_Sql & " from TipiPianoOperativo1"
                Stringa_Sql = Stringa_Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
                Stringa_Sql = Stringa_Sql & "   and SIDTipoPianoOperativo1 <> @GuidSistema"
                Stringa_Sql = Stringa_Sql & " order by DescrizioneTipoPianoOperativo1"

                SqlCmd = New SqlCommand(Stringa_Sql, SC)
                SqlCmd.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
                SqlCmd.Parameters.Add("@GuidSistema", SqlDbType.UniqueIdentifier).Value = GUID_SISTEMA

                Try
                    ' A failure here, like the count failure, is shown as an access-denied child,
                    ' not as a message box.
                    SqlDtr = SqlCmd.ExecuteReader
                Catch Errore As Exception
                    CommiErrore = True
                    MessaggioErrore = Errore.Message
                End Try

                If CommiErrore = False Then

                    With SqlDtr

                        'Operazioni con tabella dotata di record
                        If .HasRows = True Then

                            'Ciclo su tutti i TipiPianoOperativo
                            Do Until .Read = False

                                If ProgressBarAppesa = True Then

                                    ' The bar advances once per row read, before that row's node
                                    ' is built.
                                    Contatore = Contatore + 1

                                    ' ProgressBar.Value throws when it is set above Maximum. If
                                    ' rows are added between the count and this query, for example
                                    ' Maximum 3 with 4 rows read, the fourth row leaves Value at 3
                                    ' instead of failing.
                                    If Contatore <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = Contatore
                                    End If

                                End If

                                'per estrarre il SIDTipoPianoOperativo1
                                SIDTipoPianoOperativo1 = .GetGuid(0)
                                'per estrarre la DescrizioneTipoPianoOperativo1
                                DescrizioneTipoPianoOperativo1 = Trim(.GetString(1))

                                'Se il tipo piano operativo e' quello "sistema" allora
                                'ne forza il nome con il gergo
                                If SIDTipoPianoOperativo1 = GUID_SISTEMA Then
                                    DescrizioneTipoPianoOperativo1 = My.Resources.Piano_Operativo_predefinito
                                End If

                                'Costruisce il prossimo nodo relativo al tipoPianoOperativo1
                                NodoIterazione = NodoPadre.FirstNode

                                'Determina se iscrivendo il TipoPianoOperativo1, caricera' o meno gia' qualche riga
                                NodoTrovato = False

                                ' If the removal above emptied the parent, or it had no children,
                                ' each row's node is created without searching.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoAppoggio = NodoPadre.Nodes.Add(DescrizioneTipoPianoOperativo1)
                                    NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo1)

                                    NodoAppoggio.Tag.NomeServer = NomeServer
                                    NodoAppoggio.Tag.NomeDataBase = NomeDataBase
                                    NodoAppoggio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoAppoggio.Tag.VersioneDataBase = VersioneDataBase
                                    NodoAppoggio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoAppoggio.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1

                                    NodoAppoggio.ImageIndex =
                                        Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)
                                    NodoAppoggio.SelectedImageIndex =
                                        Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)
                                Else
                                    ' IndiceAppoggio is only a step counter here. The walk itself
                                    ' goes through NodoIterazione and, as in the light routine,
                                    ' visits every sibling without stopping at a match.
                                    For IndiceAppoggio = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        '*************************************************
                                        'SE IL NODO ESISTE GIA' NON LO SOSTITUISCE CON UNO
                                        'NUOVO PER POTER MANTENERE LA STATO (O MENO) DEL
                                        'SUO ESSERE ESPANSO NELL'ALBERO
                                        '*************************************************
                                        If NodoIterazione.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1 Then
                                            ' Matching is by the tag's SIDTipoPianoOperativo1
                                            ' only, so a renamed type keeps its node and just gets
                                            ' the new text.
                                            NodoTrovato = True
                                            NodoAppoggio = NodoIterazione

                                            NodoAppoggio.Text = DescrizioneTipoPianoOperativo1
                                        End If

                                        ' The iterator moves to the next sibling on every step,
                                        ' whether or not this sibling matched.
                                        NodoIterazione = NodoIterazione.NextNode

                                    Next IndiceAppoggio

                                    ' Whether it was found or just added, NodoAppoggio is then
                                    ' passed to CaricaTipiPianoOperativo2_350PrimoValore, so
                                    ' children that already existed also get their lower level
                                    ' refreshed.
                                    If NodoTrovato = False Then
                                        NodoAppoggio = NodoPadre.Nodes.Add(DescrizioneTipoPianoOperativo1)
                                        NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo1)

                                        NodoAppoggio.Tag.NomeServer = NomeServer
                                        NodoAppoggio.Tag.NomeDataBase = NomeDataBase
                                        NodoAppoggio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoAppoggio.Tag.VersioneDataBase = VersioneDataBase
                                        NodoAppoggio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoAppoggio.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1

                                        NodoAppoggio.ImageIndex =
                                            Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)
                                        NodoAppoggio.SelectedImageIndex =
                                            Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1)
                                    End If
                                End If

                                'CARICAMENTO NODI SOTTOPOSTI
                                CaricaTipiPianoOperativo2_350PrimoValore(NodoAppoggio)

                            Loop

                        End If

                        ' The reader is closed after the last row and before the Finally, which
                        ' skips its own Close only when SqlDtr is Nothing.
                        .Close()

                    End With

                Else

                    ' This red node is tagged Vietato so the removal loop at the top deletes it on
                    ' the next call.
                    NodoAppoggio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoAppoggio.ForeColor = System.Drawing.Color.Red
                    NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vietato)
                    NodoAppoggio.ImageIndex =
                        Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO)
                    NodoAppoggio.SelectedImageIndex =
                        Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO1_VIETATO)

                End If

            End If

        Else

            ' When the connection fails, the children that were not Vietato stay as they were, and
            ' the message shows the server's error text.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If
        Finally
            ' Reader and connection are closed on every path, including exceptions thrown while
            ' nodes are being created.
            If Not SqlDtr Is Nothing Then SqlDtr.Close()
            SC.Close()

        ' The bar is hidden only when this call showed it, so a missing bar control is never
        ' touched.
        If ProgressBarAppesa = True Then

            Me.ProgressBarCaricamentoDati_internal.Visible = False

        End If

        ' EndUpdate sits in the Finally so tree redrawing resumes even when loading throws after
        ' the connection attempt.
        Me.Albero.EndUpdate()

        'Contrariamente all'immossione di un cursore clessidra,
        'questa attivita' deve essere legata ad un nodo in particolare
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

#End Region

End Class
