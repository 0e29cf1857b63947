' The partial Asset user control fills a tree node with the level-2 support group types that a
' technician works on, for one organization and one level-1 type, all read from the parent node's
' Tag. The full loader clears old placeholder children, can count the rows to size a progress bar,
' then reads the rows sorted by description. For each row it reuses or adds one child per
' SIDTipoGruppoSupporto2 and hands that child to the next level's full or first-value loader. The
' PrimoValore variant reads only the first row, so the parent can show an expand marker cheaply.
' Both open their own connection, show a red access-denied child when a query fails, and close the
' reader and connection in Finally.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Convert
Imports System.Object
Imports System.Security.AccessControl

Imports LanleRix.DBM.DBMClass
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.Forms.ModuliForm
Imports LanleRix.IconeHardware.Icone
Imports LanleRix.ImageControls.FunctionButton
Imports LanleRix.StoredProcedures.Strutture
Imports LanleRix.ImageControls.CardInfoControl
Imports LanleRix.Forms
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits UserControl

#Region " Private Variables "

#End Region

#Region "GruppoSupporto 2 = TipoGruppoSupporto2"

    ''' <summary>
    ''' Carica nel Nodo passato come parametro l'insieme degli elementi TipoGruppiSupporto2
    ''' che contengono i gruppi supporto su cui lavora il tecnico, ordinati per nome.
    ''' </summary>
    Private Sub CaricaTecniciTipiGruppoSupporto2_350(ByRef NodoPadre As TreeNode)
        ' Only a starting value; every branch below reassigns NodoFiglio before using it.
        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim NodoIniziale As TreeNode
        ' Indice is used twice: first to drive the removal loop, then as the running progress-bar
        ' counter.
        Dim Indice As Long
        Dim NumeroElementi As Long
        Dim NodoTrovato As Boolean
        Dim ConnessioneDB As SqlConnection
        Dim ComandoSQL As SqlCommand
        ' Starts as Nothing, and is set back to Nothing after each normal Close, so the Finally
        ' block closes only a reader that is still open.
        Dim LettoreDati As SqlDataReader = Nothing
        ' One flag is shared by the connection open and both queries: once it is set, every later
        ' step is skipped and the failure is reported.
        Dim ErroreSQL As Boolean = False
        Dim DescrizioneErrore As String = vbNullString
        Dim StringaSQL As String
        Dim SIDTecnico As Guid = GUID_NULLO
        Dim SIDOrganizzazione As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto2 As String = vbNullString
        Dim NumeroRecordAggiunti As Long
        Dim IndiceFiglio As Long
        ' Records whether this call showed the progress bar, so that Finally hides it only in that
        ' case.
        Dim AperturaAdHoc As Boolean
        Dim NumeroRecord As Long
        ' Used only to build the connection string from server and database names, with the
        ' control's connection timeout.
        Dim SpMgr As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        'Apre il nodo
        NodoPadre.Tag.NodoAperto = True

        ' Paired with MostraCursoreDefault, which is raised in the Finally block at the end.
        RaiseEvent MostraCursoreClessidra()

        ' Suspends repainting while children are removed, renamed and added; EndUpdate runs in
        ' Finally.
        Albero.BeginUpdate()

        ' These values are copied onto every child's Tag, so the next-level loaders can read them
        ' from the child alone.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' These three keys are the filter parameters for both queries below.
        SIDTecnico = NodoPadre.Tag.SIDTecnico
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1

        'Toglie i Nodi precedentemente inseriti, se presenti
        If NodoPadre.FirstNode IsNot Nothing Then
            ' The next sibling is captured before the current node may be removed, because a
            ' removed node no longer has siblings. Example: with children at indices 0 to 3,
            ' NumeroElementi is 3, and the loop runs four times, fetching NextNode on the first
            ' three passes only.
            NodoIniziale = NodoPadre.FirstNode
            ' The last index is fixed before any removal, so removals during the loop do not
            ' change the iteration count.
            NumeroElementi = NodoPadre.LastNode.Index
            For Indice = NodoPadre.FirstNode.Index To NumeroElementi
                NodoFiglio = NodoIniziale
                ' On the final pass there is no next sibling to fetch.
                If Indice <> NumeroElementi Then
                    NodoIniziale = NodoIniziale.NextNode
                End If
                ' Only TipoSchemaLogico children (such as access-denied placeholders) are dropped.
                ' Group nodes stay, so they can be matched and renamed in place and keep their
                ' expanded state. The late-bound Tag must expose TipoNodo on every child.
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.TipoSchemaLogico Then
                    NodoFiglio.Remove()
                End If
            Next
        End If

        'Crea la connessione
        ConnessioneDB = New SqlClient.SqlConnection(SpMgr.StringaConnessione(NomeServer, NomeDataBase))
        ' This Try has only a Finally: exceptions not caught inside still propagate, but only
        ' after the reader, connection, progress bar, tree update and cursor have been restored.
        Try

        'apre la connessione
        Try
            ' A failed open is not thrown; its message is kept and shown in the message box at the
            ' end.
            ConnessioneDB.Open()
        Catch ex As Exception
            'Si è verificato un errore
            ErroreSQL = True
            DescrizioneErrore = ex.Message
        End Try

        ' Everything that follows needs an open connection.
        If Not ErroreSQL Then

            ' The progress bar is optional: without it, the count query is skipped entirely.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                AperturaAdHoc = True
                ProgressBarCaricamentoDati_internal.Visible = True

                'Crea la stringa per verificare quanti record verranno letti.

                StringaSQL = "select count(*) as NumeroRecord"
                ' The count wraps a DISTINCT on SIDTipoGruppoSupporto2 in a derived table, so it
                ' counts distinct level-2 types rather than rows of the main query.
                StringaSQL = StringaSQL & " from (select distinct QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2"
                StringaSQL = StringaSQL & "         from QueryRentadorTecniciComponenti"
                StringaSQL = StringaSQL & "         inner join Organizzazioni"
                StringaSQL = StringaSQL & "           on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                StringaSQL = StringaSQL & "         inner join TipiGruppoSupporto2"
                ' Joining on organization, level-1 type and level-2 type together keeps only type
                ' rows that belong to the same organization and level-1 type.
                StringaSQL = StringaSQL & "           on (QueryRentadorTecniciComponenti.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                StringaSQL = StringaSQL & "           and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                StringaSQL = StringaSQL & "           and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2)"
                StringaSQL = StringaSQL & "         where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
                StringaSQL = StringaSQL & "           and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
                ' SQL Server requires an alias for a derived table in FROM.
                StringaSQL = StringaSQL & "           and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1) as TabellaFinta"

                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneDB)
                ' Values are sent as typed parameters (Guid), not concatenated into the SQL text.
                ComandoSQL.Parameters.AddWithValue("@SIDTecnico", SIDTecnico)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ComandoSQL.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)

                Try
                    'Esegue i comandi salvati.
                    LettoreDati = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    DescrizioneErrore = ex.Message
                End Try

                If Not ErroreSQL Then
                    With LettoreDati
                        ' count(*) returns one row, so HasRows is normally true; GetInt32 matches
                        ' the int type that count returns.
                        If .HasRows Then
                            'Legge il record
                            .Read()

                            'Carica i dati
                            NumeroRecord = .GetInt32(0)

                            ' Maximum becomes the distinct-type count; the main loop below clamps
                            ' its progress to this value.
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the second command runs on the same
                        ' connection, because a SqlConnection without multiple active result sets
                        ' allows only one open reader.
                        .Close()
                        LettoreDati = Nothing
                    End With
                Else
                    ' A red child of kind TipoSchemaLogico marks the failure; being that kind, it
                    ' is removed on the next reload. ErroreSQL stays set, so the main query is
                    ' skipped.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSchemaLogico)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                End If
            Else
                ' Without a progress bar, no count runs, and the flag is kept false so the main
                ' query proceeds.
                AperturaAdHoc = False
                ErroreSQL = False
            End If

            If Not ErroreSQL Then

                If AperturaAdHoc Then
                    ' Progress restarts at zero before the main rows are read.
                    Indice = 0
                    ProgressBarCaricamentoDati_internal.Value = Indice
                End If

                'Costruisce le stringhe di ricerca

                StringaSQL = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
                StringaSQL = StringaSQL & "   QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
                StringaSQL = StringaSQL & "   QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 as SIDTipoGruppoSupporto2,"
                StringaSQL = StringaSQL & "   TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2 as DescrizioneTipoGruppoSupporto2"
                StringaSQL = StringaSQL & " from QueryRentadorTecniciComponenti"
                StringaSQL = StringaSQL & " inner join Organizzazioni"
                StringaSQL = StringaSQL & "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                StringaSQL = StringaSQL & " inner join TipiGruppoSupporto2"
                StringaSQL = StringaSQL & "   on (QueryRentadorTecniciComponenti.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2)"
                StringaSQL = StringaSQL & " where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
                StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                ' Sorting by description means newly added children are appended in alphabetical
                ' order; children that already exist keep their position.
                StringaSQL = StringaSQL & " order by TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2"

                ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneDB)
                ComandoSQL.Parameters.AddWithValue("@SIDTecnico", SIDTecnico)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ComandoSQL.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)

                Try
                    'Esegue i comandi salvati.
                    LettoreDati = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    'Si è verificato un errore
                    ErroreSQL = True
                    DescrizioneErrore = ex.Message
                End Try

                'Legge il lettore dati
                If Not ErroreSQL Then
                    With LettoreDati
                        If .HasRows Then

                            While .Read

                                If AperturaAdHoc Then
                                    Indice = Indice + 1
                                    ' Setting Value above Maximum throws, and the main query can
                                    ' return more rows than the distinct count. Example: Maximum 2
                                    ' and three rows, where one type appears twice; the third row
                                    ' leaves Value at 2.
                                    If Indice <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Indice
                                    End If
                                End If

                                'Carica i dati
                                SIDTecnico = .GetGuid(0)

                                SIDOrganizzazione = .GetGuid(1)

                                SIDTipoGruppoSupporto2 = .GetGuid(2)

                                ' The row whose SID equals GUID_SISTEMA gets the Predefinito
                                ' resource text appended in parentheses. Trim removes surrounding
                                ' spaces from the stored description, and GetString throws if the
                                ' description is NULL.
                                If SIDTipoGruppoSupporto2 = GUID_SISTEMA Then
                                    DescrizioneTipoGruppoSupporto2 = Trim(.GetString(3)) & " (" & My.Resources.Predefinito & ")"
                                Else
                                    DescrizioneTipoGruppoSupporto2 = Trim(.GetString(3))
                                End If

                                'legge se è già inserito il record per la visualizzazione
                                NodoIniziale = NodoPadre.FirstNode
                                ' Reset for every row, because the search below sets it only on a
                                ' match.
                                NodoTrovato = False
                                ' A parent with no children needs no search; the node is added
                                ' directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    'Aggiunge il nodo
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto2)
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                    NodoFiglio.Tag.SIDTecnico = SIDTecnico
                                    NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                Else
                                    ' A linear scan over all children by SIDTipoGruppoSupporto2,
                                    ' which does not stop at a match. When a type appears in
                                    ' several rows, later rows find the node made for the first
                                    ' row and only refresh its text, so no duplicate children are
                                    ' created. CType to Guid requires every remaining child's Tag
                                    ' to carry that value.
                                    For IndiceFiglio = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If CType(NodoIniziale.Tag.SIDTipoGruppoSupporto2, Guid) = SIDTipoGruppoSupporto2 Then
                                            NodoTrovato = True
                                            NodoFiglio = NodoIniziale
                                            ' Refreshing the text makes a renamed description or a
                                            ' changed suffix appear without rebuilding the node.
                                            NodoFiglio.Text = DescrizioneTipoGruppoSupporto2
                                        End If
                                        NodoIniziale = NodoIniziale.NextNode
                                    Next
                                    ' Only a type not yet present is appended, with the same Tag
                                    ' contents as the branch above.
                                    If Not NodoTrovato Then
                                        'Aggiunge il nodo
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2)
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto2)
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                        NodoFiglio.Tag.SIDTecnico = SIDTecnico
                                        NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    End If
                                End If

                                ' An expanded child is reloaded fully. A collapsed or newly added
                                ' one gets only its first grandchild, enough to show the expand
                                ' marker. This call runs once per row, so a repeated type reloads
                                ' its child again.
                                If NodoFiglio.IsExpanded Then
                                    CaricaTecniciGruppiSupporto350(NodoFiglio)
                                Else
                                    CaricaTecniciGruppiSupporto350PrimoValore(NodoFiglio)
                                End If

                            End While

                        End If
                        ' Closing here and clearing the variable stops Finally from closing the
                        ' reader a second time.
                        .Close()
                        LettoreDati = Nothing
                    End With
                Else
                    ' A failed main query gets the same red placeholder, which the next reload
                    ' removes.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSchemaLogico)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                End If

            End If

        Else
            ' A connection failure adds no node; the user sees the localized prefix followed by
            ' the exception text.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' Runs on every path: it closes any reader still open and then the connection, so the
            ' connection is never left open even when an exception escapes.
            If Not LettoreDati Is Nothing Then LettoreDati.Close()
            ConnessioneDB.Close()

        ' Hidden only when this call made it visible.
        If AperturaAdHoc Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Paired with BeginUpdate, so the tree always repaints again, even after an error.
        Albero.EndUpdate()

        ' Restores the cursor set by MostraCursoreClessidra at the start.
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' Leggo solo il primo valore disponibile dei Tipi Gruppi Supporto 2, per poter vedere nell' albero il [+]
    ''' </summary>
    ''' <param name="NodoPadre">Parametro passato per riferimento, il nodo padre dei TipoGruppoSupporto2</param>
    Private Sub CaricaTecniciTipiGruppoSupporto2_350PrimoValore(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String = vbNullString
        Dim NomeDataBase As String = vbNullString
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim NodoIniziale As TreeNode
        Dim Indice As Integer
        Dim NumeroElementi As Integer
        Dim NodoTrovato As Boolean
        Dim ConnessioneDB As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim LettoreDati As SqlDataReader = Nothing
        Dim ErroreSQL As Boolean = False
        Dim DescrizioneErrore As String = vbNullString
        Dim StringaSQL As String
        Dim SIDTecnico As Guid = GUID_NULLO
        Dim SIDOrganizzazione As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto2 As String = vbNullString
        ' Used only to build the connection string from server and database names, with the
        ' control's connection timeout.
        Dim SpMgr As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The same context as the full loader, read from the parent's late-bound Tag. Unlike the
        ' full loader, this method does not mark the node open, remove children, use a progress
        ' bar, change the cursor or suspend tree updates.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        SIDTecnico = NodoPadre.Tag.SIDTecnico
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1

        'Crea la connessione
        ConnessioneDB = New SqlClient.SqlConnection(SpMgr.StringaConnessione(NomeServer, NomeDataBase))
        ' Try with only a Finally: reader and connection are closed whatever happens, and uncaught
        ' exceptions still propagate.
        Try

        'apre la connessione
        Try
            ' A failed open is recorded and reported in the message box instead of being thrown.
            ConnessioneDB.Open()
        Catch ex As Exception
            'Si è verificato un errore
            ErroreSQL = True
            DescrizioneErrore = ex.Message
        End Try

        If Not ErroreSQL Then

            'Costruisce le stringhe di ricerca

            StringaSQL = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
            StringaSQL = StringaSQL & "   QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
            StringaSQL = StringaSQL & "   QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 as SIDTipoGruppoSupporto2,"
            StringaSQL = StringaSQL & "   TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2 as DescrizioneTipoGruppoSupporto2"
            StringaSQL = StringaSQL & " from QueryRentadorTecniciComponenti"
            StringaSQL = StringaSQL & " inner join Organizzazioni"
            StringaSQL = StringaSQL & "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            StringaSQL = StringaSQL & " inner join TipiGruppoSupporto2"
            StringaSQL = StringaSQL & "   on (QueryRentadorTecniciComponenti.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
            StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2)"
            StringaSQL = StringaSQL & " where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
            StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            StringaSQL = StringaSQL & " order by TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2"

            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneDB)
            ComandoSQL.Parameters.AddWithValue("@SIDTecnico", SIDTecnico)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoSQL.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)

            Try
                'Esegue i comandi salvati.
                LettoreDati = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                'Si è verificato un errore
                ErroreSQL = True
                DescrizioneErrore = ex.Message
            End Try

            'Legge il lettore dati
            If Not ErroreSQL Then
                With LettoreDati
                    ' An empty result adds no child, so the parent shows no expand marker.
                    If .HasRows Then

                        'Legge il record
                        .Read()

                        'Carica i dati
                        SIDTecnico = .GetGuid(0)

                        SIDOrganizzazione = .GetGuid(1)

                        SIDTipoGruppoSupporto2 = .GetGuid(2)

                        ' Same suffix rule as the full loader, so a later full load finds this
                        ' node by SID and keeps the same text.
                        If SIDTipoGruppoSupporto2 = GUID_SISTEMA Then
                            DescrizioneTipoGruppoSupporto2 = Trim(.GetString(3)) & " (" & My.Resources.Predefinito & ")"
                        Else
                            DescrizioneTipoGruppoSupporto2 = Trim(.GetString(3))
                        End If

                        'legge se è già inserito il record per la visualizzazione
                        NodoIniziale = NodoPadre.FirstNode
                        NodoTrovato = False
                        If NodoPadre.FirstNode Is Nothing Then
                            'Aggiunge il nodo
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto2)
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                            NodoFiglio.Tag.SIDTecnico = SIDTecnico
                            NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        Else
                            ' A full scan without early exit, as in the full loader; each child's
                            ' Tag must carry a SIDTipoGruppoSupporto2 Guid.
                            For Indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If CType(NodoIniziale.Tag.SIDTipoGruppoSupporto2, Guid) = SIDTipoGruppoSupporto2 Then
                                    NodoTrovato = True
                                    NodoFiglio = NodoIniziale
                                    NodoFiglio.Text = DescrizioneTipoGruppoSupporto2
                                End If
                                NodoIniziale = NodoIniziale.NextNode
                            Next
                            ' The child is added only when its SID is not already present.
                            If Not NodoTrovato Then
                                'Aggiunge il nodo
                                NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2)
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto2)
                                NodoFiglio.Tag.NomeServer = NomeServer
                                NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                NodoFiglio.Tag.SIDTecnico = SIDTecnico
                                NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            End If
                        End If

                    End If
                    ' Closing here discards the remaining rows; clearing the variable prevents a
                    ' second Close in Finally.
                    .Close()
                    LettoreDati = Nothing
                End With
            Else
                ' A failed query still gives the parent a child, so it shows an expand marker that
                ' leads to the red access-denied node.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = Color.Red
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoSchemaLogico)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
            End If

        Else
            ' A connection failure is shown to the user and adds no child.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' Closes any reader still open, then the connection, on every path.
            If Not LettoreDati Is Nothing Then LettoreDati.Close()
            ConnessioneDB.Close()
        End Try

    End Sub
#End Region

End Class
