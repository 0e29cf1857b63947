' Builds the child nodes of a tree node from the rows of
' SEGruppiDiServiziServiziEnterpriseDocumenti that match the parent's organization, service-group
' and enterprise-service SIDs. Both routines read their context from the parent's late-bound Tag
' and remove leftover DataVuoto placeholder children. They then open a connection built from the
' Tag's server and database and, for each row they process, either update the child whose
' SIDDocumento matches or append a new Documento node that carries the same context. A read
' failure adds a red access-denied placeholder, and a connection failure shows a message box. The
' full loader also drives an optional progress bar and wraps its work in BeginUpdate/EndUpdate and
' the hourglass/default cursor events, while the first-value loader handles only the
' alphabetically first row.
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports LanleRix.ImageControls

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


#Region "Variabili per l'albero"

#End Region
#Region "Eventi gestiti"

#End Region
#Region "Metodi privati"

#Region "Albero Struttura"

    ''' <summary>
    ''' Reloads every document child of NodoPadre. NodoPadre must carry a Tag exposing NomeServer,
    ''' NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and the three SIDs, all read through
    ''' late binding. Children are matched to rows by SIDDocumento, so existing nodes keep their
    ''' position and state and are only retitled and re-iconed. Children whose SIDDocumento no
    ''' longer appears in the result are left in place; only DataVuoto placeholders are removed. The
    ''' parameter is ByRef but is never reassigned.
    ''' </summary>
    Private Sub CaricaDocumentiServizioEnterprise(ByRef NodoPadre As TreeNode)
        Dim SubNodo As New TreeNode
        Dim Count As Long
        Dim CountNodi As Long
        Dim LastNode As Long
        Dim NodoScorrimento As TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim ConnessioneDB As SqlConnection
        Dim Cmd As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim ErrLettura As Boolean
        Dim ErrApertura As Boolean
        Dim ErrTrovato As Boolean
        Dim DescErr As String = ""
        Dim Sql As String
        Dim SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise As Guid
        Dim NomeDocumento As String
        Dim currSIDDocumento As Guid
        Dim currIsLink As Boolean
        Dim CaricamentoProgressivo As Boolean
        Dim NumeroRecord As Long
        ' SP is used here only to build the connection string; the timeout passed in is whatever
        ' the control was configured with.
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)


        ' Memorizza lo stato del nodo padre
        NodoPadre.Tag.NodoAperto = True

        ' Segnala che si sta ricostruendo il sottoalbero
        RaiseEvent MostraCursoreClessidra()
        ' Disabilita il rendering
        Albero.BeginUpdate()

        ' Acquisizione dei dati relativi 
        ' ad organizzazione, base dati, 
        ' gruppo di servizi e server per il nodo in ingresso
        NomeServer = NodoPadre.Tag.NomeServer
        ' These values are copied from the parent's Tag into every new document node, so each
        ' child can later reach the same database without consulting its parent.
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
        SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise

        ' Eliminazione Nodi non referenziati a tabella	
        If Not NodoPadre.FirstNode Is Nothing Then
            ' The successor is saved before a possible Remove, because a detached node no longer
            ' has a NextNode. LastNode is fixed before the loop, so the loop count covers the
            ' original children. Example: children A (DataVuoto), B, C give LastNode = 2. At Count
            ' 0, A is taken, the pointer moves to B and A is removed. At Count 1, B is taken and
            ' the pointer moves to C. At Count 2, C is taken.
            NodoScorrimento = NodoPadre.FirstNode
            LastNode = NodoPadre.LastNode.Index
            For Count = NodoPadre.FirstNode.Index To LastNode
                SubNodo = NodoScorrimento
                ' On the final iteration the pointer is not advanced, because there is no further
                ' node to visit.
                If Count <> LastNode Then NodoScorrimento = NodoScorrimento.NextNode
                If SubNodo.Tag.TipoNodo = StoredProcedures.TipoNodoAlberoStruttura.DataVuoto Then
                    SubNodo.Remove()
                End If
            Next
        End If

        ' The connection string comes from the server and database stored on the parent node, so
        ' different branches of the tree can point to different databases.
        Dim ConnectionString As String = SP.StringaConnessione(NomeServer, NomeDataBase)

        ConnessioneDB = New SqlConnection(ConnectionString)
        ' An open failure is recorded instead of thrown. The message is shown in the Else branch
        ' near the end, and the Finally block still runs.
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErrApertura = True
            DescErr = ex.Message
        End Try

        ' The Finally block closes the connection, hides the progress bar and restores rendering
        ' and the cursor, even when an exception escapes from the reading code.
        Try
        If Not ErrApertura Then

            ' The progress bar is optional. When it is present, a preliminary count query with the
            ' same three filters sets its Maximum, so the bar can advance once per row read below.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                CaricamentoProgressivo = True
                ProgressBarCaricamentoDati_internal.Visible = True
                Sql = "Select count(*) as NumeroRecord"
                Sql &= " from SEGruppiDiServiziServiziEnterpriseDocumenti"
                Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql &= "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                Sql &= "   and SIDServizioEnterprise = @SIDServizioEnterprise"
                ' All three SIDs are passed as parameters rather than concatenated into the SQL
                ' text.
                Cmd = New SqlCommand(Sql, ConnessioneDB)
                Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Cmd.Parameters.AddWithValue("@SIDGruppoDiServizi", SIDGruppoDiServizi)
                Cmd.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise)
                Try
                    Reader = Cmd.ExecuteReader
                Catch ex As Exception
                    ErrLettura = True
                    DescErr = ex.Message
                End Try

                If Not ErrLettura Then
                    With Reader
                        If .HasRows = True Then
                            .Read()
                            ' count(*) yields an int, which is why GetInt32 is used here and the
                            ' value is then widened into the Long NumeroRecord.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the next command runs on the same
                        ' connection, because a SqlConnection normally allows only one open reader
                        ' at a time.
                        .Close()
                    End With
                Else
                    ' Accesso Negato

                    SubNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' The placeholder is typed DataVuoto so the removal loop at the top drops it
                    ' on the next load. ErrLettura stays True, so the document query below is
                    ' skipped.
                    SubNodo.ForeColor = Drawing.Color.Red
                    SubNodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.DataVuoto)
                    SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                    SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                End If
            Else
                ' Without a progress bar no count query runs, so ErrLettura is cleared explicitly
                ' to let the document query proceed.
                CaricamentoProgressivo = False
                ErrLettura = False
            End If
            If Not ErrLettura Then

                If CaricamentoProgressivo Then
                    ' Count, previously the removal-loop index, is reused here as the number of
                    ' rows read so far.
                    Count = 0
                    ProgressBarCaricamentoDati_internal.Value = Count
                End If

                Sql = "Select SIDDocumento, NomeDocumento, IsLink"
                Sql &= " from SEGruppiDiServiziServiziEnterpriseDocumenti"
                Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql &= "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                Sql &= "   and SIDServizioEnterprise = @SIDServizioEnterprise"
                ' Rows arrive sorted by name, so newly appended nodes follow alphabetical order
                ' among themselves; matched nodes keep their existing positions.
                Sql &= " order by NomeDocumento"
                Cmd = New SqlCommand(Sql, ConnessioneDB)
                Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Cmd.Parameters.AddWithValue("@SIDGruppoDiServizi", SIDGruppoDiServizi)
                Cmd.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise)
                Try
                    Reader = Cmd.ExecuteReader
                Catch ex As Exception
                    ErrLettura = True
                    DescErr = ex.Message
                End Try

                If Not ErrLettura Then

                    With Reader
                        If .HasRows = True Then

                            ' Each row is processed on its own: the row is read, the children are
                            ' searched for its SIDDocumento, and the row either updates the
                            ' matching node or is appended.
                            Do While .Read()
                                If CaricamentoProgressivo Then
                                    Count = Count + 1
                                    ' Rows inserted between the count query and this one can push
                                    ' Count past Maximum, and ProgressBar rejects a Value above
                                    ' Maximum. Example: a count of 3 followed by a fourth row
                                    ' gives Count = 4, and the bar stays at 3.
                                    If Count <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Count
                                    End If
                                End If
                                currSIDDocumento = .GetGuid(0)
                                ' The name is trimmed before use, so the node text and the
                                ' extension lookup ignore padding stored in the column.
                                NomeDocumento = Trim(.GetString(1))
                                currIsLink = .GetBoolean(2)

                                NodoScorrimento = NodoPadre.FirstNode
                                ErrTrovato = False
                                ' With no children there is nothing to match against, so the row
                                ' is appended directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    SubNodo = NodoPadre.Nodes.Add(NomeDocumento)
                                    ' The new node's Tag gets the parent's full context plus its
                                    ' own SIDDocumento, which is the key later reloads match on.
                                    SubNodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Documento)
                                    SubNodo.Tag.NomeServer = NomeServer
                                    SubNodo.Tag.NomeDataBase = NomeDataBase
                                    SubNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    SubNodo.Tag.VersioneDataBase = VersioneDataBase
                                    SubNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    SubNodo.Tag.SIDGruppoDiServizi = SIDGruppoDiServizi
                                    SubNodo.Tag.SIDServizioEnterprise = SIDServizioEnterprise
                                    SubNodo.Tag.SIDDocumento = currSIDDocumento

                                    ' Link rows get the fixed link icon. Other rows get an icon
                                    ' chosen from the extension of the document name, looked up
                                    ' per server and database.
                                    If currIsLink Then
                                        SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                        SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                    Else
                                        SubNodo.ImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                        SubNodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                    End If
                                Else
                                    ' The scan is linear and does not stop at a match, so every
                                    ' child is visited for every row. The bound is re-read from
                                    ' LastNode, which picks up nodes appended for earlier rows. If
                                    ' more than one child shares a SIDDocumento, all of them are
                                    ' updated.
                                    For CountNodi = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoScorrimento.Tag.SIDDocumento = currSIDDocumento Then
                                            ErrTrovato = True
                                            SubNodo = NodoScorrimento
                                            ' A match only refreshes the visible text and icon;
                                            ' the node's other Tag values are not rewritten.
                                            SubNodo.Text = NomeDocumento
                                            If currIsLink Then
                                                SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                                SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                            Else
                                                SubNodo.ImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                                SubNodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                            End If
                                        End If

                                        ' The walk pointer moves on after each comparison. The
                                        ' loop count equals the number of children, so the pointer
                                        ' reaches Nothing only after the last one.
                                        NodoScorrimento = NodoScorrimento.NextNode
                                    Next
                                    ' A row that matched no existing child becomes a new node at
                                    ' the end of the child list.
                                    If Not ErrTrovato Then
                                        SubNodo = NodoPadre.Nodes.Add(NomeDocumento)
                                        SubNodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Documento)
                                        SubNodo.Tag.NomeServer = NomeServer
                                        SubNodo.Tag.NomeDataBase = NomeDataBase
                                        SubNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        SubNodo.Tag.VersioneDataBase = VersioneDataBase
                                        SubNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        SubNodo.Tag.SIDGruppoDiServizi = SIDGruppoDiServizi
                                        SubNodo.Tag.SIDServizioEnterprise = SIDServizioEnterprise
                                        SubNodo.Tag.SIDDocumento = currSIDDocumento

                                        If currIsLink Then
                                            SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                            SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                        Else
                                            SubNodo.ImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                            SubNodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                        End If
                                    End If

                                End If
                            Loop

                        End If
                        ' The reader is closed whether or not it returned rows. The connection
                        ' itself is closed in the Finally block.
                        .Close()
                    End With
                Else
                    ' Accesso Negato

                    SubNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' This is the same access-denied placeholder as above, here for a failure of
                    ' the document query itself.
                    SubNodo.ForeColor = Drawing.Color.Red
                    SubNodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.DataVuoto)
                    SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                    SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                End If
            End If
        Else
            ' A connection failure leaves the children as they were after the placeholder removal
            ' and shows the captured exception text.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescErr, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Closing here covers both the success path and an exception thrown inside the Try.
        ConnessioneDB.Close()
        ' The bar is hidden only when this call made it visible, so a control without a progress
        ' bar is never touched.
        If CaricamentoProgressivo Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Riabilita il rendering
        Albero.EndUpdate()
        ' Segnala che il sottoalbero è stato ricostruito
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' Applies the same row-to-node matching as CaricaDocumentiServizioEnterprise, but only to the
    ''' first row in NomeDocumento order. The reader is closed with the remaining rows unread, so at
    ''' most one document node is added or updated. Unlike the full loader, this routine does not
    ''' mark the parent as open, raise the cursor events, suspend rendering or use the progress bar.
    ''' </summary>
    Private Sub CaricaDocumentiServizioEnterprisePrimoValore(ByRef NodoPadre As TreeNode)
        Dim SubNodo As New TreeNode
        Dim Count As Long
        Dim LastNode As Long
        Dim NodoScorrimento As TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim ConnessioneDB As SqlConnection
        Dim Cmd As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim ErrLettura As Boolean
        Dim ErrApertura As Boolean
        Dim ErrTrovato As Boolean
        Dim DescErr As String = ""
        Dim Sql As String
        Dim SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise As Guid
        Dim NomeDocumento As String
        Dim currSIDDocumento As Guid
        Dim currIsLink As Boolean
        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Acquisizione dei dati relativi 
        ' ad organizzazione, base dati, 
        ' gruppo di servizi e server per il nodo in ingresso
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
        SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise

        ' Eliminazione Nodi non referenziati a tabella	
        If Not NodoPadre.FirstNode Is Nothing Then
            ' The same placeholder removal as in the full loader, so an earlier access-denied node
            ' does not survive a retry.
            NodoScorrimento = NodoPadre.FirstNode
            LastNode = NodoPadre.LastNode.Index
            For Count = NodoPadre.FirstNode.Index To LastNode
                SubNodo = NodoScorrimento
                If Count <> LastNode Then NodoScorrimento = NodoScorrimento.NextNode
                If SubNodo.Tag.TipoNodo = StoredProcedures.TipoNodoAlberoStruttura.DataVuoto Then
                    SubNodo.Remove()
                End If
            Next
        End If

        Dim ConnectionString As String = SP.StringaConnessione(NomeServer, NomeDataBase)

        ' Open failures are captured here and reported only after the Try below decides there is
        ' no connection.
        ConnessioneDB = New SqlConnection(ConnectionString)
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErrApertura = True
            DescErr = ex.Message
        End Try

        Try
        If Not ErrApertura Then

            ' The query and parameters match the full loader, so "first" means the row whose
            ' trimmed-before-use NomeDocumento sorts lowest on the server.
            Sql = "Select SIDDocumento, NomeDocumento, IsLink"
            Sql &= " from SEGruppiDiServiziServiziEnterpriseDocumenti"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
            Sql &= "   and SIDServizioEnterprise = @SIDServizioEnterprise"
            Sql &= " order by NomeDocumento"
            Cmd = New SqlCommand(Sql, ConnessioneDB)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Cmd.Parameters.AddWithValue("@SIDGruppoDiServizi", SIDGruppoDiServizi)
            Cmd.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise)
            Try
                Reader = Cmd.ExecuteReader
            Catch ex As Exception
                ErrLettura = True
                DescErr = ex.Message
            End Try

            If Not ErrLettura Then

                With Reader
                    If .HasRows = True Then
                        ' Read is called once. Inside the HasRows branch this first call succeeds,
                        ' so the Get calls have a current row.
                        .Read()
                        currSIDDocumento = .GetGuid(0)
                        NomeDocumento = Trim(.GetString(1))
                        currIsLink = .GetBoolean(2)

                        NodoScorrimento = NodoPadre.FirstNode
                        ErrTrovato = False
                        ' With no children, the single row is appended directly.
                        If NodoPadre.FirstNode Is Nothing Then
                            SubNodo = NodoPadre.Nodes.Add(NomeDocumento)
                            SubNodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Documento)
                            SubNodo.Tag.NomeServer = NomeServer
                            SubNodo.Tag.NomeDataBase = NomeDataBase
                            SubNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            SubNodo.Tag.VersioneDataBase = VersioneDataBase
                            SubNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            SubNodo.Tag.SIDGruppoDiServizi = SIDGruppoDiServizi
                            SubNodo.Tag.SIDServizioEnterprise = SIDServizioEnterprise
                            SubNodo.Tag.SIDDocumento = currSIDDocumento

                            If currIsLink Then
                                SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                            Else
                                SubNodo.ImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                SubNodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                            End If
                        Else
                            ' Count is reused as the index for a full scan of the children. Any
                            ' child with the same SIDDocumento is retitled and re-iconed instead
                            ' of duplicated.
                            For Count = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoScorrimento.Tag.SIDDocumento = currSIDDocumento Then
                                    ErrTrovato = True
                                    SubNodo = NodoScorrimento
                                    SubNodo.Text = NomeDocumento
                                    If currIsLink Then
                                        SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                        SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                    Else
                                        SubNodo.ImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                        SubNodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                    End If
                                End If

                                NodoScorrimento = NodoScorrimento.NextNode
                            Next
                            ' No child carries this SIDDocumento, so the first document is
                            ' appended after the existing children.
                            If Not ErrTrovato Then
                                SubNodo = NodoPadre.Nodes.Add(NomeDocumento)
                                SubNodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Documento)
                                SubNodo.Tag.NomeServer = NomeServer
                                SubNodo.Tag.NomeDataBase = NomeDataBase
                                SubNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                SubNodo.Tag.VersioneDataBase = VersioneDataBase
                                SubNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                SubNodo.Tag.SIDGruppoDiServizi = SIDGruppoDiServizi
                                SubNodo.Tag.SIDServizioEnterprise = SIDServizioEnterprise
                                SubNodo.Tag.SIDDocumento = currSIDDocumento

                                If currIsLink Then
                                    SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                    SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_COLLEGAMENTO)
                                Else
                                    SubNodo.ImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                    SubNodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(NomeDocumento))
                                End If
                            End If

                        End If
                    End If
                    ' Closing the reader here discards any rows after the first.
                    .Close()
                End With
            Else
                ' Accesso Negato

                SubNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                ' A failed read leaves a DataVuoto placeholder, which the next call of either
                ' loader removes.
                SubNodo.ForeColor = Drawing.Color.Red
                SubNodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.DataVuoto)
                SubNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                SubNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
            End If

        Else
            ' The message text comes from the exception captured when the open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescErr, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Only the connection is released here; there is no rendering or cursor state to restore
        ' in this routine.
        ConnessioneDB.Close()
        End Try
    End Sub

#End Region

#End Region

End Class
