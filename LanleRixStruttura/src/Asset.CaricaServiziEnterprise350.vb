' Loads the enterprise services of one service group from a SQL Server database into a WinForms
' tree and merges them into the nodes the group already shows. The parent node's late-bound Tag
' supplies the server, database, configuration, version and the two identifiers that filter the
' query. First, placeholder children are removed. Then an optional count query sizes the progress
' bar, and a sorted listing is read row by row. Each row either renames a matching child or
' appends a new service node with its subfolders. A Finally block always closes the reader and
' connection and restores the tree and cursor.
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports DormeNix.RemoteMethods
Imports LanleRix.ModuliStampa.Libreria

Partial Public Class Asset

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Fills NodoPadre, a service group node, with its enterprise services and merges them by
    ''' SIDServizioEnterprise with the children already present. Each new service gets an object
    ''' groups folder and, from database version 3.5.0, a technical roles folder. If NodoEspandi is
    ''' given, the service with the same SIDServizioEnterprise is selected and scrolled into view.
    ''' NodoPadre.Tag is late bound and must carry NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase, SIDOrganizzazione and SIDGruppoDiServizi.
    ''' </summary>
    Private Sub CaricaServiziEnterprise350(ByRef NodoPadre As TreeNode, ByVal NodoEspandi As TreeNode)
        ' NodoCorrente ends up as the node for the current row, whether it was found or added, so
        ' the selection step after the merge can use it in both cases.
        Dim NodoCorrente As New TreeNode
        Dim NodoNuovo As New TreeNode
        Dim NodoCartellaGruppiDiOggetti As New TreeNode
        Dim NodoCartellaRuoliTecnici As New TreeNode
        Dim SottoNodo As TreeNode
        ' ContaNodi is reused: first as the index in the placeholder-removal loop, then as the
        ' progress bar row counter.
        Dim ContaNodi As Int64
        Dim IndiceUltimoNodo As Int64
        Dim ContaSottoNodi As Int64

        'Flag per stabilire se una coppia esiste già nell'albero
        Dim ServizioEnterpriseEsistente As Boolean


        'Appoggio per Caption e File Icona
        Dim CaptionServizio As String
        Dim CodiceIcona As Integer

        ' Marks the parent as opened on its own Tag before anything is loaded, so this is set even
        ' if the connection then fails.
        NodoPadre.Tag.NodoAperto = True

        'Cursore in stato di attesa
        RaiseEvent MostraCursoreClessidra()

        ' Suspends tree redrawing while nodes are removed and added. The matching EndUpdate is in
        ' the Finally block, so it runs even when an exception leaves the Try.
        Albero.BeginUpdate()

        ' The Tag is late bound, so each of these reads fails at run time if the parent's Tag
        ' lacks the property. The values are copied into every child Tag created below.
        Dim StringaNomeServer As String
        StringaNomeServer = NodoPadre.Tag.NomeServer
        Dim StringaNomeDataBase As String
        StringaNomeDataBase = NodoPadre.Tag.NomeDataBase
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        Dim SIDOrganizzazione As Guid = NodoPadre.Tag.SIDOrganizzazione
        Dim SIDGruppoDiServizi As Guid = NodoPadre.Tag.SIDGruppoDiServizi

        ' The SP instance is used here only to build the connection string, with the control's
        ' connection timeout.
        Dim SPConnessione As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        'Elimino dall'albero tutti i nodi fittizi contenuti nel nodo padre da espandere
        If NodoPadre.FirstNode IsNot Nothing Then
            SottoNodo = NodoPadre.FirstNode
            ' The last index is captured before any removal. Removing a node renumbers its
            ' siblings, so the loop counts the original number of children while SottoNodo walks
            ' them by reference.
            IndiceUltimoNodo = NodoPadre.LastNode.Index
            For ContaNodi = NodoPadre.FirstNode.Index To IndiceUltimoNodo
                NodoNuovo = SottoNodo
                ' The next sibling is taken before the current node may be removed, because a
                ' removed node no longer links to its old siblings. Example: children Dummy, A, B
                ' run indices 0 to 2. At 0 the pointer moves to A and Dummy is removed. At 1 it
                ' moves to B. At 2 it does not move, since there is no next node.
                If ContaNodi <> IndiceUltimoNodo Then
                    SottoNodo = SottoNodo.NextNode
                End If
                If NodoNuovo.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.NodoDummy Then
                    NodoNuovo.Remove()
                End If
            Next
        End If 'If NodoPadre.FirstNode Is Nothing = False Then

        Dim cn As SqlConnection = New SqlConnection(SPConnessione.StringaConnessione(StringaNomeServer, StringaNomeDataBase))
        Dim Errore As Exception
        Dim StringaErrore As String
        'Al momento false
        Dim FlagErrore As Boolean
        ' A failed open is not rethrown. The flag and message are kept, and the Else branch near
        ' the end shows them in a message box.
        Try
            cn.Open()
        Catch Errore
            FlagErrore = True
            StringaErrore = Errore.Message
        End Try

        Dim SqlCm As SqlCommand
        Dim rdr As SqlDataReader
        Dim Str As String
        Dim NumeroRecord As Int64
        Dim SIDServizioEnterprise As System.Guid
        Dim FlagProgressBar As Boolean
        ' Everything after the open runs inside this Try, so the Finally block releases the reader
        ' and connection, hides the progress bar, ends the tree update and restores the cursor on
        ' every path.
        Try

        'If riservato a SELECT
        If FlagErrore = False Then

            ' The count query runs only when a progress bar is attached. Without one, the listing
            ' is read with no progress display.
            If ProgressBarCaricamentoDati_internal Is Nothing = False Then

                FlagProgressBar = True

                ProgressBarCaricamentoDati_internal.Visible = True

                'Conto il numero di record da leggere
                Str = "Select count(*) as NumeroRecord"
                Str = Str & " from SEGruppiDiServiziServiziEnterprise"
                Str = Str & " where SIDOrganizzazione = @SIDOrganizzazione"
                Str = Str & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"

                SqlCm = New SqlCommand(Str, cn)
                ' Parameters are passed as values, not joined into the SQL text. The same two
                ' filters must be used in both queries so the count matches the listing.
                SqlCm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                SqlCm.Parameters.AddWithValue("@SIDGruppoDiServizi", NodoPadre.Tag.SIDGruppoDiServizi)
                Try
                    rdr = SqlCm.ExecuteReader
                Catch Errore
                    FlagErrore = True
                    StringaErrore = Errore.Message
                End Try

                If FlagErrore = False Then

                    With rdr
                        If .HasRows = True Then
                            .Read()
                            NumeroRecord = .GetInt32(0)
                            ' The count sets the bar's range. The listing loop later moves Value
                            ' from 0 up to this number.
                            ProgressBarCaricamentoDati_internal.Maximum = CInt(NumeroRecord)
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With 'With rdr

                Else

                    ' A failed count query adds a red access-denied child tagged NodoDummy, and
                    ' the listing query is skipped. Because of the dummy type, the removal pass at
                    ' the next load clears this node before reloading.
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoCorrente.ForeColor = System.Drawing.Color.Red
                    NodoCorrente.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.NodoDummy)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)

                End If 'If FlagErrore = False


            Else ' If ProgressBarCaricamentoDati Is Nothing = False

                FlagProgressBar = False

                ' With no progress bar, the flag stays false, so the listing query below still
                ' runs.
                FlagErrore = False

            End If ' If ProgressBarCaricamentoDati Is Nothing = False

            If FlagErrore = False Then

                If FlagProgressBar = True Then

                    ' Resets the counter and the bar to 0 before reading rows.
                    ContaNodi = 0
                    ProgressBarCaricamentoDati_internal.Value = CInt(ContaNodi)

                End If 'If FlagProgressBar = True


                Str = "Select SIDServizioEnterprise, DescrizioneServizioEnterprise"
                Str = Str & " from SEGruppiDiServiziServiziEnterprise"
                Str = Str & " where SIDOrganizzazione = @SIDOrganizzazione"
                Str = Str & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                ' Ordering by description makes new services appear alphabetically, relative to
                ' each other. Nodes that already exist keep their place, and new ones are appended
                ' after them.
                Str = Str & " order by DescrizioneServizioEnterprise"
                SqlCm = New SqlCommand(Str, cn)
                SqlCm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                SqlCm.Parameters.AddWithValue("@SIDGruppoDiServizi", NodoPadre.Tag.SIDGruppoDiServizi)

                Try
                    rdr = SqlCm.ExecuteReader
                Catch Errore
                    FlagErrore = True
                    StringaErrore = Errore.Message
                End Try

                If FlagErrore = False Then
                    With rdr
                        If .HasRows = True Then

                            ' APERTO IL PRIMO WHILE
                            While .Read

                                If FlagProgressBar = True Then
                                    ContaNodi = ContaNodi + 1
                                    ' ProgressBar.Value must stay within Minimum and Maximum. The
                                    ' guard keeps the bar at its maximum if the listing returns
                                    ' more rows than the earlier count. Example: count 5 and 6
                                    ' rows read gives Value 1 to 5, and the sixth row leaves it at
                                    ' 5.
                                    If ContaNodi <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = CInt(ContaNodi)
                                    End If
                                End If 'If FlagProgressBar = True

                                SIDServizioEnterprise = .GetGuid(0)
                                ' Trim drops surrounding spaces from the description, so the node
                                ' text matches whether or not the column pads it.
                                CaptionServizio = Trim(.GetString(1))

                                'Estraggo il codice dell'icona
                                CodiceIcona = Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(StringaNomeServer, StringaNomeDataBase, SIDOrganizzazione, SIDServizioEnterprise)

                                Albero.Refresh()

                                ' The scan of existing children starts again from the first child
                                ' for every row. Nodes appended for earlier rows are included, so
                                ' a service that appears twice in the results is renamed rather
                                ' than added twice.
                                SottoNodo = NodoPadre.FirstNode

                                'Flag per stabilire se una coppia esiste già nell'albero
                                ServizioEnterpriseEsistente = False

                                'Cerco se esiste un nodo con valore uguale
                                If NodoPadre.FirstNode Is Nothing = True Then ' If NodoPadre.FirstNode Is Nothing = True Then

                                    NodoCorrente = NodoPadre.Nodes.Add(CaptionServizio)

                                    ' The new service node gets a copy of the connection context
                                    ' plus its own SIDServizioEnterprise. The subfolders and later
                                    ' loads read these from the Tag, not from the parent.
                                    NodoCorrente.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.NodoStrutturaServizioEnterprise350)
                                    NodoCorrente.Tag.NomeServer = StringaNomeServer
                                    NodoCorrente.Tag.NomeDataBase = StringaNomeDataBase
                                    NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                    NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoCorrente.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                    NodoCorrente.Tag.SIDServizioEnterprise = SIDServizioEnterprise
                                    NodoCorrente.Tag.TipoIcona = CodiceIcona

                                    'Icona del nodo corrente
                                    NodoCorrente.ImageIndex = CodiceIcona
                                    NodoCorrente.SelectedImageIndex = CodiceIcona

                                    ' Every new service gets an object-groups folder, whose Tag
                                    ' repeats the service's identifiers. It shows a closed-folder
                                    ' icon normally and an open-folder icon when selected.
                                    NodoCartellaGruppiDiOggetti = NodoCorrente.Nodes.Add(My.Resources.Gruppi_di_oggetti)
                                    NodoCartellaGruppiDiOggetti.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.NodoStrutturaServizioEnterpriseInterno350)
                                    NodoCartellaGruppiDiOggetti.Tag.NomeServer = StringaNomeServer
                                    NodoCartellaGruppiDiOggetti.Tag.NomeDataBase = StringaNomeDataBase
                                    NodoCartellaGruppiDiOggetti.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoCartellaGruppiDiOggetti.Tag.VersioneDataBase = VersioneDataBase
                                    NodoCartellaGruppiDiOggetti.Tag.SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
                                    NodoCartellaGruppiDiOggetti.Tag.SIDGruppoDiServizi = NodoCorrente.Tag.SIDGruppoDiServizi
                                    NodoCartellaGruppiDiOggetti.Tag.SIDServizioEnterprise = NodoCorrente.Tag.SIDServizioEnterprise

                                    NodoCartellaGruppiDiOggetti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoCartellaGruppiDiOggetti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                    ' CaricaGruppiDiOggettiPrimoValore receives the folder only
                                    ' after its Tag and icons are set, so it can use the values
                                    ' just copied.
                                    CaricaGruppiDiOggettiPrimoValore(NodoCartellaGruppiDiOggetti)

                                    ' Version compares numerically, part by part. 3.4.9 is below
                                    ' 3.5.0 and gets no technical-roles folder, while 3.5.0 and
                                    ' 3.10.0 both get one.
                                    If VersioneDataBase >= New Version(3, 5, 0) Then

                                        NodoCartellaRuoliTecnici = NodoCorrente.Nodes.Add(My.Resources.Ruoli_tecnici)
                                        NodoCartellaRuoliTecnici.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.NodoStrutturaServizioEnterpriseCartellaRuoliTecnici350)
                                        NodoCartellaRuoliTecnici.Tag.NomeServer = StringaNomeServer
                                        NodoCartellaRuoliTecnici.Tag.NomeDataBase = StringaNomeDataBase
                                        NodoCartellaRuoliTecnici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoCartellaRuoliTecnici.Tag.VersioneDataBase = VersioneDataBase
                                        NodoCartellaRuoliTecnici.Tag.SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
                                        NodoCartellaRuoliTecnici.Tag.SIDGruppoDiServizi = NodoCorrente.Tag.SIDGruppoDiServizi
                                        NodoCartellaRuoliTecnici.Tag.SIDServizioEnterprise = NodoCorrente.Tag.SIDServizioEnterprise
                                        NodoCartellaRuoliTecnici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoCartellaRuoliTecnici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                        CaricaRuoliTecniciPrimoValore(NodoCartellaRuoliTecnici)

                                    End If

                                Else

                                    ' The bounds are read once at the start of the loop, and
                                    ' SottoNodo advances on every pass. After the last child it
                                    ' becomes Nothing, and the loop ends before it is used again.
                                    For ContaSottoNodi = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Each child's Tag must expose SIDServizioEnterprise
                                        ' convertible to Guid, because every child is compared
                                        ' here. The loop does not stop at the first match.
                                        If CType(SottoNodo.Tag.SIDServizioEnterprise, Guid) = SIDServizioEnterprise Then
                                            ServizioEnterpriseEsistente = True
                                            NodoCorrente = SottoNodo
                                            'Vista
                                            NodoCorrente.Text = CaptionServizio
                                        End If

                                        SottoNodo = SottoNodo.NextNode
                                    Next

                                    ' An unmatched row is added at the end of the children, with
                                    ' the same Tag, icon and folders as in the empty-parent case
                                    ' above.
                                    If ServizioEnterpriseEsistente = False Then

                                        NodoCorrente = NodoPadre.Nodes.Add(CaptionServizio)
                                        NodoCorrente.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.NodoStrutturaServizioEnterprise350)
                                        NodoCorrente.Tag.NomeServer = StringaNomeServer
                                        NodoCorrente.Tag.NomeDataBase = StringaNomeDataBase
                                        NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                        NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoCorrente.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                        NodoCorrente.Tag.SIDServizioEnterprise = SIDServizioEnterprise
                                        NodoCorrente.Tag.TipoIcona = CodiceIcona

                                        'Icona del nodo corrente
                                        NodoCorrente.ImageIndex = CodiceIcona
                                        NodoCorrente.SelectedImageIndex = CodiceIcona

                                        NodoCartellaGruppiDiOggetti = NodoCorrente.Nodes.Add(My.Resources.Gruppi_di_oggetti)
                                        NodoCartellaGruppiDiOggetti.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.NodoStrutturaServizioEnterpriseInterno350)
                                        NodoCartellaGruppiDiOggetti.Tag.NomeServer = StringaNomeServer
                                        NodoCartellaGruppiDiOggetti.Tag.NomeDataBase = StringaNomeDataBase
                                        NodoCartellaGruppiDiOggetti.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoCartellaGruppiDiOggetti.Tag.VersioneDataBase = VersioneDataBase
                                        NodoCartellaGruppiDiOggetti.Tag.SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
                                        NodoCartellaGruppiDiOggetti.Tag.SIDGruppoDiServizi = NodoCorrente.Tag.SIDGruppoDiServizi
                                        NodoCartellaGruppiDiOggetti.Tag.SIDServizioEnterprise = NodoCorrente.Tag.SIDServizioEnterprise

                                        'Icona e selezione di folder
                                        'Icona del nodo corrente
                                        NodoCartellaGruppiDiOggetti.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoCartellaGruppiDiOggetti.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                        CaricaGruppiDiOggettiPrimoValore(NodoCartellaGruppiDiOggetti)

                                        ' The technical-roles folder depends on the same database
                                        ' version as for a node added to an empty parent.
                                        If VersioneDataBase >= New Version(3, 5, 0) Then

                                            NodoCartellaRuoliTecnici = NodoCorrente.Nodes.Add(My.Resources.Ruoli_tecnici)
                                            NodoCartellaRuoliTecnici.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.NodoStrutturaServizioEnterpriseCartellaRuoliTecnici350)
                                            NodoCartellaRuoliTecnici.Tag.NomeServer = StringaNomeServer
                                            NodoCartellaRuoliTecnici.Tag.NomeDataBase = StringaNomeDataBase
                                            NodoCartellaRuoliTecnici.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoCartellaRuoliTecnici.Tag.VersioneDataBase = VersioneDataBase
                                            NodoCartellaRuoliTecnici.Tag.SIDOrganizzazione = NodoCorrente.Tag.SIDOrganizzazione
                                            NodoCartellaRuoliTecnici.Tag.SIDGruppoDiServizi = NodoCorrente.Tag.SIDGruppoDiServizi
                                            NodoCartellaRuoliTecnici.Tag.SIDServizioEnterprise = NodoCorrente.Tag.SIDServizioEnterprise
                                            NodoCartellaRuoliTecnici.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoCartellaRuoliTecnici.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                            CaricaRuoliTecniciPrimoValore(NodoCartellaRuoliTecnici)

                                        End If

                                    End If 'If ServizioEnterpriseEsistente = False

                                End If 'If NodoPadre.FirstNode Is Nothing = True


                                ' When a node to reopen is given, the row with its
                                ' SIDServizioEnterprise is selected through the tree and scrolled
                                ' into view. This works for an existing node or a new one, because
                                ' NodoCorrente was set in both paths.
                                If NodoEspandi Is Nothing = False Then
                                    If SIDServizioEnterprise = CType(NodoEspandi.Tag.SIDServizioEnterprise, Guid) Then
                                        NodoCorrente.TreeView.SelectedNode = NodoCorrente
                                        NodoCorrente.EnsureVisible()
                                    End If
                                End If

                            End While
                            'CHIUSO IL PRIMO WHILE

                        End If 'If .HasRows = True

                        ' The reader is closed inside the loop's With block. The Finally block
                        ' closes it again when the loop exits through an exception.
                        .Close()

                    End With 'With rdr


                Else

                    ' A failed listing query gets the same red access-denied dummy child as a
                    ' failed count query, so the next expansion removes it.
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoCorrente.ForeColor = System.Drawing.Color.Red
                    NodoCorrente.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.NodoDummy)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)

                End If 'If FlagErrore = False


            End If 'If FlagErrore = False



        Else

            ' This branch is reached only when the connection could not be opened. The message box
            ' shows the server's error text, and no nodes are added.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & StringaErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If 'If FlagErrore = False
        Finally
            ' The reader and connection are closed on every path, including after errors caught
            ' above.
            If Not rdr Is Nothing Then rdr.Close()
            cn.Close()


        ' The flag, not the field, decides whether to hide the bar, so the bar is hidden only if
        ' this method showed it.
        If FlagProgressBar = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If 'If FlagProgressBar = True

        ' Resumes tree painting that was suspended at the start, before the cursor is restored by
        ' the event raised next.
        Albero.EndUpdate()

        'Cursore in stato ridefinito
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

End Class
