' Fills an organization node of the tree with one child per ticket type read from the TipiChiamata
' table of the database named in that node's tag. Each call is a full reload: existing children
' are cleared, the system ticket type (the row whose SIDTipoChiamata equals
' FunzioniRentador.GUID_SISTEMA) is added first, and every other type follows in description
' order. Each child gets a ChiamataAziendale TipoNodo tag holding the same server, database,
' configuration, version and organization that this method reads from NodoPadre, plus its own
' ticket type and icon. The progress bar, wait cursor and tree redraw are set around the load and
' restored in a Finally block. A failed query adds a red access-denied node in place of data.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.SP
Imports System.Drawing.Bitmap
Imports LanleRix.ImageControls
Imports BrariDex.MetodiRemoti

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' NodoPadre.Tag is an Object used late bound, so it must expose NodoAperto, NomeServer,
    ''' NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione, or member
    ''' access fails at run time. There is no Catch around the whole body, so exceptions not caught
    ''' by the inner Try blocks (for example GetString on a null code or description) run the
    ''' Finally block and then reach the caller.
    ''' </summary>
    Private Sub CaricaTipiDiTicket(ByRef NodoPadre As TreeNode)
        Dim Cn As SqlConnection = Nothing
        Dim Cm As SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Messaggio As String = ""
        Dim Selezione As String
        Dim SIDTipoChiamata As Guid
        Dim CodiceTipoChiamata As String
        Dim DescrizioneTipoChiamata As String
        Dim TestoNodo As String
        Dim NumeroRecord As Long
        Dim TipoIcona As Integer
        Dim StoredProc As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        ' True only when a progress bar was supplied and the connection opened; it drives both the
        ' per-row updates and the hiding in Finally.
        Dim ProgressBarAttiva As Boolean
        Dim NodoCorrente As TreeNode
        Dim NodoChiamataAziendale As New TreeNode
        Dim NodoDaAggiungere As Boolean
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim VersioneDB As Version
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        ' Progress counter: reset to 0 before loading and raised once per non-system row.
        Dim LivelloIniziale As Long

        ' Set before any loading, so the node is marked as opened even when the connection or a
        ' query fails later.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()
        ' Paired with EndUpdate and MostraCursoreDefault in the Finally block at the end, which
        ' runs on every exit, including an exception thrown while loading.
        Albero.BeginUpdate()
        Try

        ' These values are copied unchanged into every child's tag below.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase
        'Apro il nodo se lo trovo già caricato lo elimino 
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoPadre.Nodes.Clear()
        End If
        ' Opening has its own Try so that a connection failure ends in the message box at the
        ' bottom instead of an access-denied node.
        Cn = New SqlConnection(StoredProc.StringaConnessione(NomeServer, NomeDatabase))
        Errore = False
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            Messaggio = ex.Message
        End Try
        If Not Errore Then
            ' The count query runs only when a progress bar exists, to size it; without a bar the
            ' method goes straight to loading.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ProgressBarAttiva = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' Counts every type of the organization, the system one included, while the loop
                ' below advances only for non-system rows; e.g. 5 rows give Maximum 5 and the bar
                ' stops at 4.
                Selezione = "Select count(*) as NumeroRecord"
                Selezione += " from TipiChiamata"
                Selezione += " where SIDOrganizzazione = @SIDOrganizzazione"
                Cm = New SqlCommand(Selezione, Cn)
                Cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                Try
                    Dr = Cm.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    Messaggio = ex.Message
                End Try
                If Not Errore Then
                    With Dr
                        If .HasRows Then
                            .Read()
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the next ExecuteReader on the same
                        ' connection, which allows one open reader at a time unless MARS is
                        ' enabled.
                        .Close()
                    End With
                Else
                    ' A failed count is shown as denied visibility and stops all further loading,
                    ' because Errore stays True.
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoCorrente.ForeColor = Color.Red
                    NodoCorrente.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.VisibilitaNegata)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_CHIAMATA_VIETATO)
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_CHIAMATA_VIETATO)
                End If
            Else
                ' Errore is already False here; this makes the no-bar path explicit.
                ProgressBarAttiva = False
                Errore = False
            End If
            If Not Errore Then
                If ProgressBarAttiva Then
                    LivelloIniziale = 0
                    ProgressBarCaricamentoDati_internal.Value = LivelloIniziale
                End If
                ' First query: only the system type, so when it exists it becomes the first child
                ' regardless of where its description would sort.
                Selezione = "Select SIDTipoChiamata, CodiceTipoChiamata, DescrizioneTipoChiamata"
                Selezione += " from TipiChiamata"
                Selezione += " where SIDOrganizzazione = @SIDOrganizzazione"
                Selezione += "   and SIDTipoChiamata = @SIDSistema"
                Selezione += " order by DescrizioneTipoChiamata"
                Cm = New SqlCommand(Selezione, Cn)
                Cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                Cm.Parameters.AddWithValue("@SIDSistema", FunzioniRentador.GUID_SISTEMA)
                Try
                    Dr = Cm.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    Messaggio = ex.Message
                End Try

                If Not Errore Then
                    With Dr
                        If .HasRows Then
                            ' Only the first row is read; any further row with the same key is
                            ' ignored.
                            .Read()
                            SIDTipoChiamata = .GetGuid(0)
                            ' The code is trimmed and upper-cased, the description only trimmed;
                            ' e.g. " ab " and " Guasto " give the text "AB - Guasto".
                            CodiceTipoChiamata = .GetString(1).Trim.ToUpper
                            DescrizioneTipoChiamata = .GetString(2).Trim
                            TestoNodo = CodiceTipoChiamata & " - " & DescrizioneTipoChiamata
                            ' The icon index refers to the dynamic image list and is also stored
                            ' in the tag as TipoIcona.
                            TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoChiamata(NomeServer, NomeDatabase, NodoPadre.Tag.SIDOrganizzazione, SIDTipoChiamata)

                            ' A child with the same SIDTipoChiamata is relabelled and re-iconed in
                            ' place; otherwise a new ChiamataAziendale node is added with the full
                            ' set of tag values.
                            NodoCorrente = NodoPadre.FirstNode
                            NodoDaAggiungere = False
                            If NodoPadre.FirstNode Is Nothing Then
                                NodoChiamataAziendale = NodoPadre.Nodes.Add(TestoNodo)
                                NodoChiamataAziendale.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.ChiamataAziendale)
                                NodoChiamataAziendale.Tag.NomeServer = NomeServer
                                NodoChiamataAziendale.Tag.NomeDataBase = NomeDatabase
                                NodoChiamataAziendale.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoChiamataAziendale.Tag.VersioneDataBase = VersioneDB
                                NodoChiamataAziendale.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoChiamataAziendale.Tag.SIDTipoChiamata = SIDTipoChiamata
                                NodoChiamataAziendale.Tag.TipoIcona = TipoIcona
                                NodoChiamataAziendale.ImageIndex = TipoIcona
                                NodoChiamataAziendale.SelectedImageIndex = TipoIcona
                            Else
                                ' The loop runs once per child (LastNode.Index minus
                                ' FirstNode.Index plus one) while NodoCorrente walks the siblings
                                ' through NextNode; the index variable itself is not read.
                                For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index 'Cos'ho inserito i nodi in testa devo includere il primo
                                    ' There is no Exit For, so every matching child is updated and
                                    ' NodoChiamataAziendale ends on the last match. Each child's
                                    ' tag must carry a SIDTipoChiamata convertible to Guid, as
                                    ' nodes created here do.
                                    If CType(NodoCorrente.Tag.SIDTipoChiamata, Guid) = SIDTipoChiamata Then
                                        NodoDaAggiungere = True
                                        NodoChiamataAziendale = NodoCorrente
                                        NodoChiamataAziendale.Text = TestoNodo
                                        NodoChiamataAziendale.ImageIndex = TipoIcona
                                        NodoChiamataAziendale.SelectedImageIndex = TipoIcona
                                    End If
                                    NodoCorrente = NodoCorrente.NextNode
                                Next
                                If Not NodoDaAggiungere Then
                                    NodoChiamataAziendale = NodoPadre.Nodes.Add(TestoNodo)
                                    NodoChiamataAziendale.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.ChiamataAziendale)
                                    NodoChiamataAziendale.Tag.NomeServer = NomeServer
                                    NodoChiamataAziendale.Tag.NomeDataBase = NomeDatabase
                                    NodoChiamataAziendale.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoChiamataAziendale.Tag.VersioneDataBase = VersioneDB
                                    NodoChiamataAziendale.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoChiamataAziendale.Tag.SIDTipoChiamata = SIDTipoChiamata
                                    NodoChiamataAziendale.Tag.TipoIcona = TipoIcona
                                    NodoChiamataAziendale.ImageIndex = TipoIcona
                                    NodoChiamataAziendale.SelectedImageIndex = TipoIcona
                                End If

                            End If

                        End If
                        ' Closed before the second query for the same one-open-reader reason as
                        ' the count reader.
                        .Close()
                    End With

                    ' Second query: every other type of the organization, in description order,
                    ' appended after the system node.
                    Selezione = "Select SIDTipoChiamata, CodiceTipoChiamata, DescrizioneTipoChiamata"
                    Selezione += " from TipiChiamata"
                    Selezione += " where SIDOrganizzazione = @SIDOrganizzazione"
                    Selezione += "   and SIDTipoChiamata <> @SIDSistema"
                    Selezione += " order by DescrizioneTipoChiamata"
                    Cm = New SqlCommand(Selezione, Cn)
                    Cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                    Cm.Parameters.AddWithValue("@SIDSistema", FunzioniRentador.GUID_SISTEMA)
                    Try
                        Dr = Cm.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        Messaggio = ex.Message
                    End Try

                    If Not Errore Then
                        With Dr
                            If .HasRows Then
                                While .Read

                                    If ProgressBarAttiva Then
                                        LivelloIniziale += 1
                                        ' Assigning a Value above Maximum throws, so the cap keeps
                                        ' rows added between the count and this query from
                                        ' breaking the load; e.g. with Maximum 3, a fourth row
                                        ' leaves Value at 3.
                                        If LivelloIniziale <= ProgressBarCaricamentoDati_internal.Maximum Then
                                            ProgressBarCaricamentoDati_internal.Value = LivelloIniziale
                                        End If
                                    End If
                                    ' Same field handling as the system row, giving the node text
                                    ' "CODE - Description".
                                    SIDTipoChiamata = .GetGuid(0)
                                    CodiceTipoChiamata = .GetString(1).Trim.ToUpper
                                    DescrizioneTipoChiamata = .GetString(2).Trim
                                    TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoChiamata(NomeServer, NomeDatabase, NodoPadre.Tag.SIDOrganizzazione, SIDTipoChiamata)

                                    NodoCorrente = NodoPadre.FirstNode
                                    NodoDaAggiungere = False
                                    If NodoPadre.FirstNode Is Nothing Then
                                        NodoChiamataAziendale = NodoPadre.Nodes.Add(CodiceTipoChiamata & " - " & DescrizioneTipoChiamata)
                                        NodoChiamataAziendale.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.ChiamataAziendale)
                                        NodoChiamataAziendale.Tag.NomeServer = NomeServer
                                        NodoChiamataAziendale.Tag.NomeDataBase = NomeDatabase
                                        NodoChiamataAziendale.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoChiamataAziendale.Tag.VersioneDataBase = VersioneDB
                                        NodoChiamataAziendale.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoChiamataAziendale.Tag.SIDTipoChiamata = SIDTipoChiamata
                                        NodoChiamataAziendale.Tag.TipoIcona = TipoIcona
                                        NodoChiamataAziendale.ImageIndex = TipoIcona
                                        NodoChiamataAziendale.SelectedImageIndex = TipoIcona
                                    Else
                                        ' Same search as for the system row, now also covering the
                                        ' system node and the types added earlier in this loop, so
                                        ' a type returned twice updates one node instead of adding
                                        ' a second.
                                        For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index 'Cos'ho inserito il nodo in testa devo includere il primo
                                            If CType(NodoCorrente.Tag.SIDTipoChiamata, Guid) = SIDTipoChiamata Then
                                                NodoDaAggiungere = True
                                                NodoChiamataAziendale = NodoCorrente
                                                NodoChiamataAziendale.Text = CodiceTipoChiamata & " - " & DescrizioneTipoChiamata
                                                NodoChiamataAziendale.ImageIndex = TipoIcona
                                                NodoChiamataAziendale.SelectedImageIndex = TipoIcona
                                            End If
                                            NodoCorrente = NodoCorrente.NextNode
                                        Next
                                        ' Only when no child matched is a new node created,
                                        ' carrying the same tag values as a system-type node.
                                        If Not NodoDaAggiungere Then
                                            NodoChiamataAziendale = NodoPadre.Nodes.Add(CodiceTipoChiamata & " - " & DescrizioneTipoChiamata)
                                            NodoChiamataAziendale.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.ChiamataAziendale)
                                            NodoChiamataAziendale.Tag.NomeServer = NomeServer
                                            NodoChiamataAziendale.Tag.NomeDataBase = NomeDatabase
                                            NodoChiamataAziendale.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoChiamataAziendale.Tag.VersioneDataBase = VersioneDB
                                            NodoChiamataAziendale.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                            NodoChiamataAziendale.Tag.SIDTipoChiamata = SIDTipoChiamata
                                            NodoChiamataAziendale.Tag.TipoIcona = TipoIcona
                                            NodoChiamataAziendale.ImageIndex = TipoIcona
                                            NodoChiamataAziendale.SelectedImageIndex = TipoIcona
                                        End If
                                    End If
                                End While

                            End If
                            ' Closing here lets the Finally block skip the reader on the normal
                            ' path.
                            .Close()
                        End With
                    Else
                        ' A failure of the second query keeps any system node already added and
                        ' appends the access-denied node after it, using
                        ' IMMAGINE_POSTAZIONE_VIETATA rather than the
                        ' IMMAGINE_TIPO_CHIAMATA_VIETATO icon of a failed count.
                        NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                        NodoCorrente.ForeColor = Color.Red
                        NodoCorrente.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.VisibilitaNegata)
                        NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                        NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    End If
                Else
                    'Visibilità negata

                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' Reached when the system-type query fails: no ticket type is loaded and only
                    ' the access-denied node is shown.
                    NodoCorrente.ForeColor = Color.Red
                    NodoCorrente.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.VisibilitaNegata)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

                End If
            End If
        Else
            ' Only a connection failure reaches this message box; query failures are reported
            ' through the red node instead.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Messaggio, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' Dr may still be open when an exception was thrown while reading, and is Nothing when
            ' no query ran, for instance after a failed connection.
            If Dr IsNot Nothing AndAlso Not Dr.IsClosed Then Dr.Close()
            If Cn IsNot Nothing Then Cn.Close()
        ' Hidden only when this method showed it; a bar left untouched because the connection
        ' failed stays as it was.
        If ProgressBarAttiva Then ProgressBarCaricamentoDati_internal.Visible = False
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub


End Class
