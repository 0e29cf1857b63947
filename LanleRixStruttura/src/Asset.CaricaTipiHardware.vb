' Builds the hardware-type level of a tree inside the Asset user control by querying the
' TipiHardware table of the server and database stored in the parent node's Tag.
' CaricaTipiHardware lists every hardware type of the parent's organisation, ordered by
' description. For each row it adds a child node or refreshes an existing one, then hands that
' child to CaricaProduttoriHardwarePrimoValore. CaricaTipiHardwarePrimoValore runs the same
' add-or-refresh logic for just the row whose SIDTipoHardware equals
' FunzioniRentador.GUID_SISTEMA. Both methods first remove message children left by an earlier
' load and report query failures as a red access-denied message node.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.StoredProcedures.Rentador
Imports LanleRix.IconeHardware.Icone

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazione variabili"

#End Region

#Region "Procedure Private"

#Region "Procedure per la costruzione dell'albero"

#Region "Costruzione tipi hardware"

    ''' <summary>
    ''' Adds or refreshes at most one hardware-type child under NodoPadre: the row of the parent's
    ''' organisation whose SIDTipoHardware is FunzioniRentador.GUID_SISTEMA. Children already
    ''' present are kept, and only message nodes are removed. The Tag members are late bound, so
    ''' NodoPadre.Tag must expose NomeServer, NomeDataBase, ConfigurazioneLanleRix, VersioneDatabase
    ''' and SIDOrganizzazione at run time.
    ''' </summary>
    Private Sub CaricaTipiHardwarePrimoValore(ByRef NodoPadre As TreeNode)

        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version
        Dim cont As Long
        Dim max As Long
        Dim TrovatoNodo As Boolean

        Dim NodoCorrente As TreeNode

        Dim cn As SqlConnection
        Dim cm As SqlCommand
        Dim dr As SqlDataReader
        Dim ErrToCatch As Boolean = False
        Dim Message As String = ""

        Dim strSQL As String

        Dim SIDTipoHardware As Guid
        Dim DescrizioneTipoHardware As String

        Dim CodiceImmagine As Integer

        Dim sp As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        ' The connection data and organisation are read from the parent's Tag and copied unchanged
        ' into the Tag of every child created below, so deeper levels can open their own
        ' connections.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDatabase

        'Cancello tutti i nodi figli di tipo messaggio
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoCorrente = NodoPadre.FirstNode
            max = NodoPadre.LastNode.Index
            For cont = NodoPadre.FirstNode.Index To max
                ' The pointer moves to the next sibling before the current node may be removed, so
                ' Remove does not break the walk. With children [A, Msg, B] and max 2: at cont 0 A
                ' is kept; at cont 1 Msg is taken, the pointer moves to B, and Msg is removed; at
                ' cont 2 B is kept.
                NodoFiglio = NodoCorrente
                ' On the last index there is no next sibling, so the pointer is not advanced
                ' there.
                If cont <> max Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.Messaggio Then
                    NodoFiglio.Remove()
                End If
            Next
        End If

        'Apertura della connessione verso il database scelto
        cn = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))
        ' A failed Open does not throw out of the method; the flag and message are kept and shown
        ' in the message box further down.
        Try
            cn.Open()
        Catch caught As Exception
            ErrToCatch = True
            Message = caught.Message
        End Try
        ' The Finally block closes the connection on every path, including a failed Open, where
        ' closing an unopened SqlConnection does nothing.
        Try
        If Not ErrToCatch Then

            'Costruisco la query per estrarre i record effettivi nella tabella [TipiHardware]
            strSQL = "Select SIDTipoHardware, DescrizioneTipoHardware"
            strSQL &= " from TipiHardware"
            strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Filtering on both keys means the query can return only the single system row for
            ' this organisation, or nothing.
            strSQL &= "   and SIDTipoHardware = @SIDTipoHardware"

            'Costruisco il comando sulla connessione stablita
            cm = New SqlCommand(strSQL, cn)
            cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
            cm.Parameters.AddWithValue("@SIDTipoHardware", FunzioniRentador.GUID_SISTEMA)
            'Creo il datareader ed eseguo la query
            Try
                dr = cm.ExecuteReader()
            Catch caught As Exception
                ErrToCatch = True
                Message = caught.Message
            End Try
            If Not ErrToCatch Then
                With dr
                    ' Only the first row is read. If the system row does not exist, nothing is
                    ' added and the parent's children stay as they are.
                    If .HasRows Then
                        .Read()
                        SIDTipoHardware = .GetGuid(0)
                        DescrizioneTipoHardware = Trim(.GetString(1))
                        ' The query filter makes this test true whenever a row is read, so the
                        ' stored description is always replaced by the localised undefined-type
                        ' text.
                        If SIDTipoHardware = FunzioniRentador.GUID_SISTEMA Then
                            DescrizioneTipoHardware = My.Resources.Tipo_non_definito
                        End If
                        ' The icon index comes from the dynamic image list for this organisation
                        ' and type. The same value goes into the Tag (TipoIcona) and into both
                        ' image indexes, so selecting the node does not change its icon.
                        CodiceImmagine = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, NodoPadre.Tag.SIDOrganizzazione, SIDTipoHardware)
                        NodoCorrente = NodoPadre.FirstNode
                        TrovatoNodo = False
                        ' A parent with no children gets a new TipoHardware node whose Tag carries
                        ' the parent's connection data plus this SIDTipoHardware.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoHardware)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoHardware)
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDatabase = NomeDataBase
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDatabase = VersioneDatabase
                            NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoFiglio.Tag.SIDTipoHardware = SIDTipoHardware
                            NodoFiglio.Tag.TipoIcona = CodiceImmagine
                            NodoFiglio.ImageIndex = CodiceImmagine
                            NodoFiglio.SelectedImageIndex = CodiceImmagine
                        Else
                            ' Compares every child's SIDTipoHardware with the row's value and does
                            ' not stop at the first match. Each matching child gets the new text
                            ' and icon, and TrovatoNodo then prevents a duplicate node from being
                            ' added.
                            For cont = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If CType(NodoCorrente.Tag.SIDTipoHardware, Guid) = SIDTipoHardware Then
                                    TrovatoNodo = True
                                    NodoFiglio = NodoCorrente
                                    NodoFiglio.Text = DescrizioneTipoHardware
                                    NodoFiglio.ImageIndex = CodiceImmagine
                                    NodoFiglio.SelectedImageIndex = CodiceImmagine
                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next
                            ' No child matched, so a new node is appended after the existing ones,
                            ' built exactly as in the empty-parent case.
                            If Not TrovatoNodo Then
                                NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoHardware)
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoHardware)
                                NodoFiglio.Tag.NomeServer = NomeServer
                                NodoFiglio.Tag.NomeDatabase = NomeDataBase
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFiglio.Tag.VersioneDatabase = VersioneDatabase
                                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoFiglio.Tag.SIDTipoHardware = SIDTipoHardware
                                NodoFiglio.Tag.TipoIcona = CodiceImmagine
                                NodoFiglio.ImageIndex = CodiceImmagine
                                NodoFiglio.SelectedImageIndex = CodiceImmagine
                            End If
                        End If

                    End If
                    .Close()
                End With
            Else
                ' A failed query leaves a red message node with the forbidden icon. Its Messaggio
                ' type lets the cleanup at the start of the next load remove it.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = System.Drawing.Color.Red
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Messaggio)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If
        Else
            ' Only a failed Open reaches this branch; query failures are shown in the tree
            ' instead.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Message, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        cn.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Loads every hardware type of the parent's organisation as children of NodoPadre, updating
    ''' nodes that already exist by SIDTipoHardware instead of duplicating them. For each type it
    ''' then calls CaricaProduttoriHardwarePrimoValore on the child. The method shows the hourglass
    ''' and freezes tree repainting for the whole load, and the Finally block undoes both.
    ''' </summary>
    Private Sub CaricaTipiHardware(ByRef NodoPadre As TreeNode)

        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version
        Dim cont As Long = Nothing
        Dim max As Long
        Dim TrovatoNodo As Boolean

        Dim NodoCorrente As TreeNode

        Dim cn As SqlConnection
        Dim cm As SqlCommand
        Dim dr As SqlDataReader
        Dim ErrToCatch As Boolean = False
        Dim Message As String = ""

        Dim strSQL As String

        Dim SIDTipoHardware As Guid
        Dim DescrizioneTipoHardware As String

        Dim CodiceImmagine As Integer
        Dim NumeroRecordTipiHardware As Long

        Dim ProgressBarteDefinito As Boolean

        Dim sp As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        ' The parent is marked as opened before any query runs, so it stays marked even if the
        ' load fails.
        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()

        ' BeginUpdate suppresses repainting while nodes are added. The matching EndUpdate is in
        ' the Finally block, so the tree is redrawn even if an exception leaves the loop.
        Me.Albero.BeginUpdate()
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase

        'Cancello tutti i nodi figli di tipo messaggio
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoCorrente = NodoPadre.FirstNode
            max = NodoPadre.LastNode.Index
            For cont = NodoPadre.FirstNode.Index To max
                NodoFiglio = NodoCorrente
                If cont <> max Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.Messaggio Then
                    NodoFiglio.Remove()
                End If
            Next
        End If

        'Apertura della connessione verso il database scelto
        cn = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))
        Try
            cn.Open()
        Catch caught As Exception
            ErrToCatch = True
            Message = caught.Message
        End Try
        Try
        If Not ErrToCatch Then

            ' The progress bar is optional. When it is present, an extra count query sizes it
            ' before the real listing; without it, the count is skipped.
            If Me.ProgressBarCaricamentoDati_internal IsNot Nothing Then

                ProgressBarteDefinito = True

                Me.ProgressBarCaricamentoDati_internal.Visible = True

                'Costruisco la query per estrarre i record effettivi nella tabella [TipiHardware]
                strSQL = "Select count(*) as NumeroRecord"
                strSQL &= " from TipiHardware"
                strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"

                'Costruisco il comando sulla connessione stablita
                cm = New SqlCommand(strSQL, cn)
                cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                'Creo il datareader ed eseguo la query
                Try
                    dr = cm.ExecuteReader()
                Catch caught As Exception
                    ErrToCatch = True
                    Message = caught.Message
                End Try
                If Not ErrToCatch Then
                    With dr
                        If .HasRows Then
                            .Read()
                            ' count(*) returns an int, so GetInt32 matches the column. With 5
                            ' hardware types the bar gets Maximum 5 and advances one step per row
                            ' read below.
                            NumeroRecordTipiHardware = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati_internal.Maximum = NumeroRecordTipiHardware
                        Else
                            ' A count query always returns one row, so this branch only protects
                            ' against an unexpected empty result.
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' If the count query fails, ErrToCatch stays True, so the listing below is
                    ' skipped and only this message node is added.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = System.Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Messaggio)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If

            Else

                ProgressBarteDefinito = False
                ' This keeps the listing step running when no progress bar exists.
                ErrToCatch = False

            End If
            If Not ErrToCatch Then

                If ProgressBarteDefinito Then
                    ' cont is reset here because the cleanup loop above used it as an index. From
                    ' now on it counts rows for the progress bar.
                    cont = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = cont
                End If

                'Costruisco la query per estrarre i record effettivi nella tabella [TipiHardware]
                strSQL = "Select SIDTipoHardware, DescrizioneTipoHardware"
                strSQL &= " from TipiHardware"
                strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Ordering by description means new nodes are appended in alphabetical order.
                ' Nodes already present keep their position and only have their text refreshed.
                strSQL &= " order by DescrizioneTipoHardware"

                'Costruisco il comando sulla connessione stablita
                cm = New SqlCommand(strSQL, cn)
                cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                'Creo il datareader ed eseguo la query
                Try
                    dr = cm.ExecuteReader()
                Catch caught As Exception
                    ErrToCatch = True
                    Message = caught.Message
                End Try
                If Not ErrToCatch Then
                    With dr
                        If .HasRows Then
                            Do While .Read()
                                If ProgressBarteDefinito Then
                                    cont += 1
                                    ' Rows can outnumber the earlier count, for example when a
                                    ' type is added between the two queries. With Maximum 5 and a
                                    ' sixth row, cont becomes 6 and Value stays at 5, because
                                    ' setting Value above Maximum would throw.
                                    If cont <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = cont
                                    End If
                                End If
                                SIDTipoHardware = .GetGuid(0)
                                DescrizioneTipoHardware = Trim(.GetString(1))
                                ' The system type is shown with the localised undefined-type text
                                ' instead of its stored description.
                                If SIDTipoHardware = FunzioniRentador.GUID_SISTEMA Then
                                    DescrizioneTipoHardware = My.Resources.Tipo_non_definito
                                End If
                                CodiceImmagine = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, NodoPadre.Tag.SIDOrganizzazione, SIDTipoHardware)
                                NodoCorrente = NodoPadre.FirstNode
                                TrovatoNodo = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoHardware)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoHardware)
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDatabase = NomeDataBase
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDatabase
                                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio.Tag.SIDTipoHardware = SIDTipoHardware
                                    NodoFiglio.Tag.TipoIcona = CodiceImmagine
                                    NodoFiglio.ImageIndex = CodiceImmagine
                                    NodoFiglio.SelectedImageIndex = CodiceImmagine
                                Else
                                    ' max is reused only as the loop counter here, because cont is
                                    ' busy counting rows for the progress bar.
                                    For max = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If CType(NodoCorrente.Tag.SIDTipoHardware, Guid) = SIDTipoHardware Then
                                            TrovatoNodo = True
                                            NodoFiglio = NodoCorrente
                                            NodoFiglio.Text = DescrizioneTipoHardware
                                            NodoFiglio.ImageIndex = CodiceImmagine
                                            NodoFiglio.SelectedImageIndex = CodiceImmagine
                                        End If
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next
                                    If Not TrovatoNodo Then
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoHardware)
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoHardware)
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDatabase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDatabase
                                        NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio.Tag.SIDTipoHardware = SIDTipoHardware
                                        NodoFiglio.Tag.TipoIcona = CodiceImmagine
                                        NodoFiglio.ImageIndex = CodiceImmagine
                                        NodoFiglio.SelectedImageIndex = CodiceImmagine
                                    End If
                                End If
                                ' This runs for every row read, whether the child was just created
                                ' or found and refreshed. It receives the last matching node when
                                ' more than one child shares the SIDTipoHardware.
                                CaricaProduttoriHardwarePrimoValore(NodoFiglio)

                            Loop
                        End If
                        .Close()
                    End With
                Else
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = System.Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Messaggio)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
            End If
        Else
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Message, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' The Finally block closes the connection, hides the progress bar if it was shown, resumes
        ' repainting and restores the cursor. The cursor and repaint steps pair with the hourglass
        ' event and BeginUpdate at the top.
        cn.Close()

        If ProgressBarteDefinito Then
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        Me.Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()


        End Try
    End Sub

#End Region

#End Region

#End Region

End Class
