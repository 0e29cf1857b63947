' Fills a tree node with child nodes for the organizations linked to one technician, reading them
' from the SQL Server database named in the parent node's tag. Two parallel routines do this with
' the same flow and differ only in how existing children are matched and in which loaders run on
' each organization node. Each routine first drops old message nodes. When a progress bar is
' attached it counts the distinct organizations to size the bar. It then reads the organization
' rows sorted by description and adds or renames child nodes, so each organization appears once. A
' failed query leaves a red access-denied node under the parent, a failed connection shows a
' message box, and the Finally block closes the reader and connection, hides the bar and restores
' tree painting and the cursor.
Imports System.Data.SqlClient
Imports LanleRix.Classi.CGestioni
Imports LanleRix.Forms
Imports LanleRix.ImageControls.AlberoDatiSO
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliStampa.Report
Imports LanleRix.ModuliStampa.Stampa
Imports LanleRix.Registro
Imports LanleRix.Registro.FunzioniRegistro
Imports LanleRix.Utility.BannerClass
Imports LanleRix.Utility.DatiHardwareSoftware
Imports LanleRix.Utility.LogNotifiche
Imports LanleRix.Utility.TempoSessione
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura.FunzioniRentador
Imports LanleRix.Struttura.ArchiviazioneLogDownload
Imports LanleRixCon.MetodiRemoti
Imports LanleRix.Utility
Imports LanleRix.Classi
Imports LanleRix.Classi.CDatiApplicazione
Imports LanleRix.Classi.CManagerCitofoni
Imports LanleRix.Classi.CManagerEMAsset
Imports LanleRix.Classi.CManagerPrinterAlert
Imports LanleRix.Classi.CManagerTelefoniMobili
Imports LanleRix.Classi.CManagerVidiri
Imports LanleRix.Classi.CManagerVisitatori
Imports BrariDex.MetodiRemoti
Imports System.ServiceProcess
Imports LanleRix.DBM.DBM
Imports DormeNix.RemoteMethods

Partial Public Class Asset
    Inherits UserControl

#Region "  Variabili Private "

#End Region

#Region "  Eventi  "

#End Region

    ''' <summary>
    ''' Loads the organizations of the technician held in NodoPadre's tag as children of NodoPadre
    ''' and hands each resulting node to CaricaTecniciGruppiSupporto250PrimoValore. NodoPadre.Tag is
    ''' read late-bound, so it must expose NodoAperto, NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase and SIDTecnico.
    ''' </summary>
    Private Sub CaricaTecniciOrganizzazioni250(ByRef NodoPadre As TreeNode)

        Dim NuovoNodo As New TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        Dim Ctr, Max As Long
        Dim NodoSegnalibro As Boolean

        Dim NodoCandidato As TreeNode

        Dim CNSQL As SqlConnection
        Dim CMDSQL As SqlCommand
        Dim Reader As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim ErroreDescrizione As String = ""

        Dim Sql As String

        Dim SIDTecnico As System.Guid
        Dim SIDOrganizzazione As System.Guid
        Dim DescrizioneOrganizzazione As String

        Dim NumeroRecord As Long

        Dim ValoreProgressBarCaricamentoDati As Boolean

        Dim SP As New SP(ConnectionTimeOut_internal)

        ' The parent is marked as opened before any query runs, so the flag stays set even when
        ' the connection or a query later fails.
        NodoPadre.Tag.NodoAperto = True

        ' The hourglass here and BeginUpdate below are undone by MostraCursoreDefault and
        ' EndUpdate in the Finally block, which covers everything from the connection onward.
        RaiseEvent MostraCursoreClessidra()

        Albero.BeginUpdate()

        ' These values are copied unchanged onto each organization node created below, so every
        ' child carries the same server, database, configuration and version as its parent.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase

        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' This is the filter for both queries. It is later overwritten with the first column of
        ' each row, which the WHERE clause makes equal to the same technician.
        SIDTecnico = NodoPadre.Tag.SIDTecnico

        ' Removes leftover message nodes, such as an earlier access-denied entry, before
        ' reloading. The next sibling is fetched before Remove because a removed node no longer
        ' has a parent to find its neighbours through. The number of passes is fixed from the
        ' original first and last indexes. Example: children A, Msg, B (indexes 0 to 2) give three
        ' passes, and Msg is removed on the second pass while NodoCandidato already points at B.
        If NodoPadre.FirstNode IsNot Nothing Then

            NodoCandidato = NodoPadre.FirstNode

            Max = NodoPadre.LastNode.Index

            For Ctr = NodoPadre.FirstNode.Index To Max Step 1

                NuovoNodo = NodoCandidato
                ' On the last pass there is no next sibling, so the pointer stays on the current
                ' node.
                If Ctr <> Max Then

                    NodoCandidato = NodoCandidato.NextNode

                End If

                If NuovoNodo.Tag.TipoNodo = TipoNodoAlberoStruttura.NodoMessaggio Then

                    NuovoNodo.Remove()

                End If

            Next

        End If

        ' The Try that follows ties reader and connection cleanup to every outcome below,
        ' including a failed open.
        CNSQL = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try

        ' A failed open is recorded rather than rethrown, and falls through to the message box at
        ' the end of the outer If.
        Try

            CNSQL.Open()

        Catch ex As Exception

            Errore = True
            ErroreDescrizione = ex.Message

        End Try

        If Not Errore Then

            ' The count query runs only when a progress bar is attached. Without one, the bar
            ' logic is skipped and the rows are read directly.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then

                ValoreProgressBarCaricamentoDati = True

                ProgressBarCaricamentoDati_internal.Visible = True

                ' Counts distinct organizations rather than rows. The listing query below has no
                ' DISTINCT, so its row count may exceed this value.
                Sql = "Select count(*) as NumeroRecord"
                Sql += " from (select distinct QueryRentadorTecniciComponenti.SIDOrganizzazione"
                Sql += "         from QueryRentadorTecniciComponenti"
                Sql += "         inner join Organizzazioni"
                Sql += "           on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Sql += "         where SIDTecnico = @SIDTecnico) as TabellaFinta"

                CMDSQL = New SqlCommand(Sql, CNSQL)
                ' The technician GUID is passed as a parameter rather than written into the SQL
                ' text.
                CMDSQL.Parameters.AddWithValue("@SIDTecnico", SIDTecnico)

                Try

                    Reader = CMDSQL.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    ErroreDescrizione = ex.Message

                End Try

                If Not Errore Then

                    With Reader

                        ' COUNT(*) yields a single integer row. The Else branch leaves the bar
                        ' with a zero maximum.
                        If .HasRows Then

                            .Read()

                            NumeroRecord = .GetInt32(0)

                            ' Maximum becomes the number of distinct organizations, for example
                            ' 12, which caps the Value updates in the reading loop.
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord

                        Else

                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        .Close()

                    End With

                Else

                    ' A failed count query adds a red access-denied node with the
                    ' forbidden-organization icon and leaves Errore set. The listing query is then
                    ' skipped and no message box appears. Because the node is a NodoMessaggio, the
                    ' cleanup loop removes it on the next load.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                    NuovoNodo.ForeColor = Color.Red
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoMessaggio)
                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)

                End If

            Else

                ' With no progress bar, Errore is reset explicitly. It is already False here
                ' because the connection opened, so the listing query runs.
                ValoreProgressBarCaricamentoDati = False

                Errore = False

            End If

            If Not Errore Then

                If ValoreProgressBarCaricamentoDati Then

                    ' Ctr is reused from the cleanup loop and restarted at zero as the row
                    ' counter.
                    Ctr = 0

                    ProgressBarCaricamentoDati_internal.Value = Ctr

                End If

                ' Rows arrive ordered by description, which is the order in which new children are
                ' appended. Existing children keep their position and only get their text
                ' refreshed.
                Sql = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
                Sql += "   QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
                Sql += "   Organizzazioni.DescrizioneOrganizzazione as DescrizioneOrganizzazione"
                Sql += " from QueryRentadorTecniciComponenti"
                Sql += " inner join Organizzazioni"
                Sql += "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Sql += " where SIDTecnico = @SIDTecnico"
                Sql += " order by Organizzazioni.DescrizioneOrganizzazione"

                CMDSQL = New SqlCommand(Sql, CNSQL)
                CMDSQL.Parameters.AddWithValue("@SIDTecnico", SIDTecnico)

                Try

                    Reader = CMDSQL.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    ErroreDescrizione = ex.Message

                End Try

                If Not Errore Then

                    With Reader

                        If .HasRows Then

                            Do While .Read

                                If ValoreProgressBarCaricamentoDati Then

                                    Ctr += 1

                                    ' The listing can return more rows than the distinct count, so
                                    ' Ctr is capped at Maximum; setting Value above Maximum raises
                                    ' an ArgumentOutOfRangeException. Example: with Maximum 3 and
                                    ' rows A, A, B, C, Ctr becomes 1, 2, 3 and then 4, and the
                                    ' update for 4 is skipped.
                                    If Ctr <= ProgressBarCaricamentoDati_internal.Maximum Then

                                        ProgressBarCaricamentoDati_internal.Value = Ctr

                                    End If

                                End If

                                SIDTecnico = .GetGuid(0)
                                SIDOrganizzazione = .GetGuid(1)
                                ' Surrounding spaces are removed before the description becomes
                                ' the node label.
                                DescrizioneOrganizzazione = Trim(.GetString(2))

                                ' Each row searches the parent's children from the start for a
                                ' node that already holds this organization GUID.
                                NodoCandidato = NodoPadre.FirstNode
                                NodoSegnalibro = False

                                ' With no children yet, the row creates the first organization
                                ' node directly, because the search loop below needs a first and
                                ' last node.
                                If NodoPadre.FirstNode Is Nothing Then

                                    NuovoNodo = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)

                                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoDinamicoOrganizzazione)
                                    NuovoNodo.Tag.NomeServer = NomeServer
                                    NuovoNodo.Tag.NomeDataBase = NomeDataBase

                                    NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NuovoNodo.Tag.VersioneDataBase = VersioneDataBase

                                    NuovoNodo.Tag.SIDTecnico = SIDTecnico
                                    NuovoNodo.Tag.SIDOrganizzazione = SIDOrganizzazione

                                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                                Else

                                    ' Max is reused here only as a pass counter, while the walk
                                    ' follows NodoCandidato through NextNode. The loop does not
                                    ' stop at the first match, so if several children share the
                                    ' GUID, each gets the new text and the last one becomes
                                    ' NuovoNodo.
                                    For Max = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index Step 1

                                        ' GUIDs are compared through their string form because the
                                        ' tag value is late-bound. Example: when a second row for
                                        ' organization A arrives and the first row already added
                                        ' A's node, the row matches here and only renames it, so a
                                        ' repeated row does not add a second node.
                                        If NodoCandidato.Tag.SIDOrganizzazione.ToString = SIDOrganizzazione.ToString Then

                                            NodoSegnalibro = True

                                            NuovoNodo = NodoCandidato

                                            NuovoNodo.Text = DescrizioneOrganizzazione

                                        End If

                                        ' On the final pass this becomes Nothing, which is never
                                        ' dereferenced because the loop ends on that pass.
                                        NodoCandidato = NodoCandidato.NextNode

                                    Next


                                    ' An unmatched organization gets a new
                                    ' NodoDinamicoOrganizzazione node carrying the parent's
                                    ' connection data, the technician and the organization GUID.
                                    ' This sets the same tag fields as the first-child branch
                                    ' above.
                                    If Not NodoSegnalibro Then

                                        NuovoNodo = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)

                                        NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoDinamicoOrganizzazione)
                                        NuovoNodo.Tag.NomeServer = NomeServer
                                        NuovoNodo.Tag.NomeDataBase = NomeDataBase

                                        NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NuovoNodo.Tag.VersioneDataBase = VersioneDataBase

                                        NuovoNodo.Tag.SIDTecnico = SIDTecnico
                                        NuovoNodo.Tag.SIDOrganizzazione = SIDOrganizzazione

                                        NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                        NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                                    End If

                                End If

                                ' Runs for both new and renamed nodes, so
                                ' CaricaTecniciGruppiSupporto250PrimoValore is called once per
                                ' row, even when several rows share one organization.
                                CaricaTecniciGruppiSupporto250PrimoValore(NuovoNodo)

                            Loop

                        End If

                        .Close()

                    End With

                Else

                    ' A failed listing query also leaves the red access-denied message node.
                    ' Children added by earlier loads stay in place.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                    NuovoNodo.ForeColor = Color.Red
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoMessaggio)
                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)

                End If

            End If

        Else

            ' Only a connection failure reaches here. Query failures are shown in the tree instead
            ' of in a dialog.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & ErroreDescrizione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If
        Finally
            ' The With blocks normally close the reader already; closing it here covers an
            ' exception thrown while reading. The connection is closed even when Open failed.
            If Not Reader Is Nothing Then Reader.Close()
            CNSQL.Close()

        ' The bar is hidden only if this call showed it, and is left alone when no bar is
        ' attached.
        If ValoreProgressBarCaricamentoDati Then

            ProgressBarCaricamentoDati_internal.Visible = False

        End If

        ' Repaints the tree with every added, renamed and removed node at once, then restores the
        ' cursor changed at the start.
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' Performs the same load as CaricaTecniciOrganizzazioni250, with two differences. It compares
    ''' GUIDs as Guid values, and it fully reloads the children of organization nodes that are
    ''' already expanded.
    ''' </summary>
    Private Sub CaricaTecniciOrganizzazioni350(ByRef NodoPadre As TreeNode)

        Dim NuovoNodo As New TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        Dim Ctr, Max As Long
        Dim NodoSegnalibro As Boolean

        Dim NodoCandidato As TreeNode

        Dim CNSQL As SqlConnection
        Dim CMDSQL As SqlCommand
        Dim Reader As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim ErroreDescrizione As String = ""

        Dim Sql As String

        ' The GUID locals start at FunzioniRentador.GUID_NULLO. SIDTecnico is replaced from the
        ' parent tag before any query uses it.
        Dim SIDTecnico As System.Guid = FunzioniRentador.GUID_NULLO
        Dim SIDOrganizzazione As System.Guid = FunzioniRentador.GUID_NULLO
        Dim DescrizioneOrganizzazione As String = ""

        Dim NumeroRecord As Long

        Dim ValoreProgressBarCaricamentoDati As Boolean

        Dim SP As New SP(ConnectionTimeOut_internal)

        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()

        Albero.BeginUpdate()

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase

        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        SIDTecnico = NodoPadre.Tag.SIDTecnico

        ' Same message-node sweep as in the 250 routine: the next sibling is read before each
        ' Remove, and the pass count comes from the original indexes.
        If NodoPadre.FirstNode IsNot Nothing Then

            NodoCandidato = NodoPadre.FirstNode

            Max = NodoPadre.LastNode.Index

            For Ctr = NodoPadre.FirstNode.Index To Max Step 1

                NuovoNodo = NodoCandidato
                If Ctr <> Max Then

                    NodoCandidato = NodoCandidato.NextNode

                End If

                If NuovoNodo.Tag.TipoNodo = TipoNodoAlberoStruttura.NodoMessaggio Then

                    NuovoNodo.Remove()

                End If

            Next

        End If

        ' The Try starting below covers the open, both queries and the reading loop, so every path
        ' ends in the Finally cleanup.
        CNSQL = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try

        Try

            CNSQL.Open()

        Catch ex As Exception

            Errore = True
            ErroreDescrizione = ex.Message

        End Try

        If Not Errore Then

            ' When a bar exists it is made visible before counting, so it shows even if the count
            ' query then fails.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then

                ValoreProgressBarCaricamentoDati = True

                ProgressBarCaricamentoDati_internal.Visible = True

                ' Distinct organizations are counted to size the bar, because the listing below
                ' may repeat an organization across rows.
                Sql = "Select count(*) as NumeroRecord"
                Sql += " from (select distinct QueryRentadorTecniciComponenti.SIDOrganizzazione"
                Sql += "         from QueryRentadorTecniciComponenti"
                Sql += "         inner join Organizzazioni"
                Sql += "           on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Sql += "         where SIDTecnico = @SIDTecnico) as TabellaFinta"

                CMDSQL = New SqlCommand(Sql, CNSQL)
                CMDSQL.Parameters.AddWithValue("@SIDTecnico", SIDTecnico)

                Try

                    Reader = CMDSQL.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    ErroreDescrizione = ex.Message

                End Try

                If Not Errore Then

                    With Reader

                        If .HasRows Then

                            .Read()

                            NumeroRecord = .GetInt32(0)

                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord

                        Else

                            ' An empty result leaves Maximum at zero, and the Ctr cap below then
                            ' blocks every Value update.
                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        .Close()

                    End With

                Else

                    ' A failed count query adds the red access-denied node and keeps Errore set,
                    ' so the listing is skipped.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                    NuovoNodo.ForeColor = Color.Red
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoMessaggio)
                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)

                End If

            Else

                ValoreProgressBarCaricamentoDati = False

                ' Errore is already False at this point, so clearing it simply lets the listing
                ' run without a bar.
                Errore = False

            End If

            If Not Errore Then

                If ValoreProgressBarCaricamentoDati Then

                    Ctr = 0

                    ProgressBarCaricamentoDati_internal.Value = Ctr

                End If

                ' Same listing as the 250 routine, ordered by description and filtered on the
                ' technician parameter.
                Sql = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
                Sql += "   QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
                Sql += "   Organizzazioni.DescrizioneOrganizzazione as DescrizioneOrganizzazione"
                Sql += " from QueryRentadorTecniciComponenti"
                Sql += " inner join Organizzazioni"
                Sql += "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Sql += " where SIDTecnico = @SIDTecnico"
                Sql += " order by Organizzazioni.DescrizioneOrganizzazione"

                CMDSQL = New SqlCommand(Sql, CNSQL)
                CMDSQL.Parameters.AddWithValue("@SIDTecnico", SIDTecnico)

                Try

                    Reader = CMDSQL.ExecuteReader

                Catch ex As Exception

                    Errore = True
                    ErroreDescrizione = ex.Message

                End Try

                If Not Errore Then

                    With Reader

                        If .HasRows Then

                            Do While .Read

                                If ValoreProgressBarCaricamentoDati Then

                                    Ctr += 1

                                    ' Ctr never moves Value past Maximum. Extra rows for an
                                    ' already counted organization leave the bar full.
                                    If Ctr <= ProgressBarCaricamentoDati_internal.Maximum Then

                                        ProgressBarCaricamentoDati_internal.Value = Ctr

                                    End If

                                End If

                                SIDTecnico = .GetGuid(0)
                                SIDOrganizzazione = .GetGuid(1)
                                DescrizioneOrganizzazione = Trim(.GetString(2))

                                ' Each row restarts the search at the first child and clears the
                                ' match flag.
                                NodoCandidato = NodoPadre.FirstNode
                                NodoSegnalibro = False

                                If NodoPadre.FirstNode Is Nothing Then

                                    NuovoNodo = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)

                                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoDinamicoOrganizzazione)
                                    NuovoNodo.Tag.NomeServer = NomeServer
                                    NuovoNodo.Tag.NomeDataBase = NomeDataBase

                                    NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NuovoNodo.Tag.VersioneDataBase = VersioneDataBase

                                    NuovoNodo.Tag.SIDTecnico = SIDTecnico
                                    NuovoNodo.Tag.SIDOrganizzazione = SIDOrganizzazione

                                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                                Else

                                    ' Every child is visited and no match ends the walk early. Max
                                    ' is reused only as a counter.
                                    For Max = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index Step 1

                                        ' The tag value is converted to Guid and compared directly
                                        ' rather than as text, so each child's tag
                                        ' SIDOrganizzazione must hold a value convertible to Guid.
                                        If CType(NodoCandidato.Tag.SIDOrganizzazione, System.Guid) = SIDOrganizzazione Then

                                            NodoSegnalibro = True

                                            NuovoNodo = NodoCandidato

                                            NuovoNodo.Text = DescrizioneOrganizzazione

                                        End If

                                        NodoCandidato = NodoCandidato.NextNode

                                    Next


                                    ' Without a match, a new organization node is appended with
                                    ' the same tag fields as the first-child branch.
                                    If Not NodoSegnalibro Then

                                        NuovoNodo = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)

                                        NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoDinamicoOrganizzazione)
                                        NuovoNodo.Tag.NomeServer = NomeServer
                                        NuovoNodo.Tag.NomeDataBase = NomeDataBase

                                        NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NuovoNodo.Tag.VersioneDataBase = VersioneDataBase

                                        NuovoNodo.Tag.SIDTecnico = SIDTecnico
                                        NuovoNodo.Tag.SIDOrganizzazione = SIDOrganizzazione

                                        NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                        NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                                    End If

                                End If

                                ' This loader runs on every row's node, whether the node is new or
                                ' already present.
                                CaricaTecniciTipiGruppoSupporto1_350PrimoValore(NuovoNodo)

                                ' An expanded node has its children loaded in full by
                                ' CaricaTecniciTipiGruppoSupporto1_350, while a collapsed node
                                ' gets CaricaTecniciTipiGruppoSupporto1_350PrimoValore again. A
                                ' node created in this pass has no children and is not expanded,
                                ' so only nodes found among the existing children can take the
                                ' first branch.
                                If NuovoNodo.IsExpanded Then

                                    CaricaTecniciTipiGruppoSupporto1_350(NuovoNodo)

                                Else

                                    CaricaTecniciTipiGruppoSupporto1_350PrimoValore(NuovoNodo)

                                End If

                            Loop

                        End If

                        .Close()

                    End With

                Else

                    ' A failed listing query adds the access-denied message node, which the next
                    ' load removes.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                    NuovoNodo.ForeColor = Color.Red
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoMessaggio)
                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)

                End If

            End If

        Else

            ' The dialog appears only when the connection could not be opened and shows the
            ' exception text captured then.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & ErroreDescrizione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If
        Finally
            ' Closes the reader if an exception left it open, then closes the connection whether
            ' or not Open succeeded.
            If Not Reader Is Nothing Then Reader.Close()
            CNSQL.Close()

        If ValoreProgressBarCaricamentoDati Then

            ProgressBarCaricamentoDati_internal.Visible = False

        End If

        ' Ends the batched update started before the connection, so the tree repaints once with
        ' every change, and then restores the default cursor.
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

End Class
