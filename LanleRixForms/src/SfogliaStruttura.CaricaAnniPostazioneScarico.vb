' Fills the structure tree with one node per year for the hardware of one organization at the
' GUID_POSTAZIONE_SCARICO_250 station, taking server, database and organization from the parent
' node's Tag. CaricaAnniPostazioneScaricoPrimoValore adds only the earliest year.
' CaricaAnniPostazioneScarico removes earlier error nodes, loads every year, drives the progress
' bar when one exists, and for each year node calls CaricaHardware or CaricaHardwarePrimoValore.
' Both methods choose their SQL by VersioneDataBase_internal, and both match year nodes by the
' year in their Tag, so a reload refreshes existing nodes instead of duplicating them.
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.Share.Interfacce
Imports LanleRix.CloudSection.Moduli.ModuloFunzioni
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware.Icone

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

#Region "Funzioni Private - Riempimento e Cancellazione Albero Struttura"
 
#Region "Funzioni Private Comuni"
    ''' <summary>
    ''' Reads only the first row of the ascending year query, so NodoPadre gets at most one year
    ''' child, the earliest one. If that year is already among the children, the node is reused. A
    ''' failed connection is reported by a message box and leaves the tree untouched. A failed query
    ''' instead adds a red error node.
    ''' </summary>
    Private Sub CaricaAnniPostazioneScaricoPrimoValore(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As TreeNode = New TreeNode
        Dim NomeDataServer As String
        Dim NomeDataBase As String
        Dim Sql As String = ""
        '
        Dim Cn As System.Data.SqlClient.SqlConnection
        Dim Cmd As System.Data.SqlClient.SqlCommand
        Dim rd As System.Data.SqlClient.SqlDataReader
        '
        Dim NodoLetturaErrore As Boolean
        Dim QueryErrore As Boolean
        Dim Errore As String
        '
        Dim AnnoScaricamento As Integer
        Dim SIDOrganizzazione As Guid
        '
        NomeDataServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        '
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeDataServer, NomeDataBase))
        Try
            Cn.Open()
        Catch ex As Exception
            NodoLetturaErrore = True
            Errore = ex.Message
        End Try
        '
        If NodoLetturaErrore = False Then
            Try
            ' Databases below version 2.5.6 take the year from StoricoTrasferimenti.DataModifica
            ' and keep only transfers whose destination is the same station. Newer databases ask
            ' dbo.FNHardwareLastMove for each hardware row's last move date.
            If VersioneDataBase_internal < New System.Version(2, 5, 6) Then
                Sql = "select distinct year(StoricoTrasferimenti.DataModifica)"
                Sql &= " from Hardware"
                Sql &= " inner join StoricoTrasferimenti"
                Sql &= "   on Hardware.SIDHardware = StoricoTrasferimenti.SIDHardware "
                ' Both filters embed the GUIDs as quoted text. Distinct with group by yields one
                ' row per year, and order by puts the smallest year first.
                Sql &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Sql &= "   and Hardware.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Sql &= "   and StoricoTrasferimenti.SIDPostazioneA = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Sql &= " group by year(StoricoTrasferimenti.DataModifica)"
                Sql &= " order by year(StoricoTrasferimenti.DataModifica)"
            Else
                Sql = "select distinct year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"
                Sql &= " from Hardware"
                Sql &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Sql &= "   and SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Sql &= " group by year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"
                Sql &= " order by year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"
            End If
            '
            Cmd = New SqlClient.SqlCommand(Sql, Cn)
            '
            Try
                rd = Cmd.ExecuteReader
            Catch ex As Exception
                QueryErrore = True
                Errore = ex.Message
            End Try
            If QueryErrore = False Then
                With rd
                    ' With no rows nothing is added, so a station without hardware gives the
                    ' parent no children.
                    If .HasRows Then
                        Dim NodoGiaEsistente As Boolean = False
                        .Read()
                        '
                        AnnoScaricamento = .GetInt32(0)
                        '
                        Dim NodoLetto As TreeNode = NodoPadre.FirstNode
                        '
                        NodoGiaEsistente = False
                        ' With an empty parent there is nothing to compare, so the node is created
                        ' directly. Its text is the year, for example 2019.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoFiglio = NodoPadre.Nodes.Add(AnnoScaricamento)
                            ' The key is the organization GUID text, then "AS", then the year, for
                            ' example the GUID followed by "AS2019". Each year therefore gets its
                            ' own key within an organization.
                            NodoFiglio.Name = SIDOrganizzazione.ToString & "AS" & AnnoScaricamento
                            NodoFiglio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.AnnoPostazioneScaricamento)
                            NodoFiglio.Tag.NomeServer = NomeDataServer
                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                            NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                            ' Every level above the station is set to GUID_SISTEMA, so code
                            ' reading this Tag sees a fixed path down to the station and year.
                            NodoFiglio.Tag.SIDArea = GUID_SISTEMA
                            NodoFiglio.Tag.SIDSito = GUID_SISTEMA
                            NodoFiglio.Tag.SIDBuilding = GUID_SISTEMA
                            NodoFiglio.Tag.SIDPiano = GUID_SISTEMA
                            NodoFiglio.Tag.SIDRoom = GUID_SISTEMA
                            NodoFiglio.Tag.SIDPostazione = GUID_POSTAZIONE_SCARICO_250
                            NodoFiglio.Tag.AnnoScaricamento = AnnoScaricamento
                            '
                            NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_APERTA)
                        Else
                            ' The loop runs once per existing child and walks through the children
                            ' with NextNode. It does not stop at a match, so when two children
                            ' share the year, NodoFiglio ends on the last of them.
                            For IndiceNodoLetto As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoLetto.Tag.AnnoScaricamento = AnnoScaricamento Then
                                    NodoGiaEsistente = True
                                    '
                                    NodoFiglio = NodoLetto
                                    ' A matching node is kept, and only its text is reset to the
                                    ' year.
                                    NodoFiglio.Text = AnnoScaricamento
                                End If
                                NodoLetto = NodoLetto.NextNode
                            Next
                            ' A new node is added only when no child carries this year. This stops
                            ' repeated calls from adding the same year twice.
                            If NodoGiaEsistente = False Then
                                NodoFiglio = NodoPadre.Nodes.Add(AnnoScaricamento)
                                NodoFiglio.Name = SIDOrganizzazione.ToString & "AS" & AnnoScaricamento
                                NodoFiglio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.AnnoPostazioneScaricamento)
                                NodoFiglio.Tag.NomeServer = NomeDataServer
                                NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoFiglio.Tag.SIDArea = GUID_SISTEMA
                                NodoFiglio.Tag.SIDSito = GUID_SISTEMA
                                NodoFiglio.Tag.SIDBuilding = GUID_SISTEMA
                                NodoFiglio.Tag.SIDPiano = GUID_SISTEMA
                                NodoFiglio.Tag.SIDRoom = GUID_SISTEMA
                                NodoFiglio.Tag.SIDPostazione = GUID_POSTAZIONE_SCARICO_250
                                NodoFiglio.Tag.AnnoScaricamento = AnnoScaricamento
                                '
                                NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_APERTA)
                            End If
                        End If
                    End If
                End With
            Else
                'Sql errore - vedi se il server o il database sono errati
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = Color.Red
                NodoFiglio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Errore)
                NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_VIETATA)
            End If
            '
            Finally
            ' The Finally closes the connection whether the query succeeded, failed or raised an
            ' exception while building nodes.
            Cn.Close()
            End Try
        Else
            'Errore di connessione al database
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Errore, vbOKOnly, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Loads every year under NodoPadre. When NodoEspandi is given, the year equal to NodoEspandi's
    ''' Tag year is selected, loaded fully and expanded, while every other year gets only its first
    ''' hardware value. Tree updates and the wait cursor are bracketed by the outer Finally.
    ''' </summary>
    Private Sub CaricaAnniPostazioneScarico(ByVal NodoPadre As TreeNode, _
                                            ByVal NodoEspandi As TreeNode)
        Dim NodoFiglio As TreeNode
        Dim NomeDataServer As String
        Dim NomeDataBase As String
        Dim Sql As String = ""
        Dim IndiceNodoScorrimento As Long
        Dim IndiceNodoLetto As Long
        '
        Dim NodoGiaEsistente As Boolean
        '
        Dim Cn As System.Data.SqlClient.SqlConnection
        Dim Cmd As System.Data.SqlClient.SqlCommand
        Dim rd As System.Data.SqlClient.SqlDataReader
        '
        Dim NodoLetturaErrore As Boolean
        Dim QueryErrore As Boolean
        Dim Errore As String
        '
        Dim NodoLetto As TreeNode
        Dim AnnoScaricamento As Integer
        Dim SIDOrganizzazione As Guid
        Dim ConteggioRecord As Long = 0
        Dim GestioneProgressBar As Boolean
        '
        NodoPadre.Tag.NodoAperto = True
        ' BeginUpdate suspends repainting while many nodes are added. The Finally always pairs it
        ' with EndUpdate and restores the cursor, even after an exception.
        Me.Albero.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.Albero.BeginUpdate()
        Try
        '
        NomeDataServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        '
        'Rimuove l'eventuale nodo che visualizza il messaggio "Accesso Negato"
        If Not NodoPadre.FirstNode Is Nothing Then
            ' The last index is captured before any removal. The loop therefore runs once per
            ' original child, even though removing children shortens the collection.
            NodoLetto = NodoPadre.FirstNode
            IndiceNodoLetto = NodoPadre.LastNode.Index
            ' For example, with children year, error, year, the bound is 2. NodoLetto moves past
            ' each node before it may be removed, so removing the error node does not break the
            ' walk.
            For IndiceNodoScorrimento = NodoPadre.FirstNode.Index To IndiceNodoLetto
                NodoFiglio = NodoLetto
                ' On the last iteration NextNode is not followed, because there is no further
                ' child to move to.
                If IndiceNodoScorrimento <> IndiceNodoLetto Then
                    NodoLetto = NodoLetto.NextNode
                End If
                '
                If NodoFiglio.Tag.TipoNodo = StoredProcedures.TipoNodoAlberoStruttura.Errore Then
                    NodoFiglio.Remove()
                End If
            Next
        End If
        '
        Cn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeDataServer, NomeDataBase))
        Try
            Cn.Open()
        Catch ex As Exception
            NodoLetturaErrore = True
            Errore = ex.Message
        End Try
        '
        If NodoLetturaErrore = False Then
            ' The counting pass runs only when a progress bar exists. Without one,
            ' GestioneProgressBar stays False and the year query runs directly.
            If Not Me.ProgressBarCaricamentoDati Is Nothing Then
                GestioneProgressBar = True
                Me.ProgressBarCaricamentoDati.Visible = True
                If VersioneDataBase_internal < New System.Version(2, 5, 6) Then
                    ' With group by, this query returns one row per year, each holding that year's
                    ' distinct count of 1. The number of rows, not the column value, therefore
                    ' gives the number of years.
                    Sql = "select count(distinct year(StoricoTrasferimenti.DataModifica)) as NumeroRecord"
                    Sql &= " from Hardware"
                    Sql &= " inner join StoricoTrasferimenti"
                    Sql &= "   on Hardware.SIDHardware = StoricoTrasferimenti.SIDHardware "
                    Sql &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Sql &= "   and Hardware.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Sql &= "   and StoricoTrasferimenti.SIDPostazioneA = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Sql &= " group by year(StoricoTrasferimenti.DataModifica)"
                    Sql &= " order by year(StoricoTrasferimenti.DataModifica)"
                Else
                    Sql = "select count(distinct year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))) as NumeroRecord"
                    Sql &= " from Hardware"
                    Sql &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Sql &= "   and SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Sql &= " group by year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"
                    Sql &= " order by year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"
                End If
                '
                Cmd = New SqlClient.SqlCommand(Sql, Cn)
                '
                Try
                    rd = Cmd.ExecuteReader
                Catch ex As Exception
                    QueryErrore = True
                    Errore = ex.Message
                End Try
                If QueryErrore = False Then
                    With rd
                        If .HasRows Then
                            ' The rows are counted, so years 2018, 2020 and 2021 give three rows
                            ' and a Maximum of 3. The reader is closed afterwards so the same
                            ' connection can run the next command.
                            Do While .Read
                                ConteggioRecord += 1
                            Loop
                            '
                            Me.ProgressBarCaricamentoDati.Maximum = ConteggioRecord
                        Else
                            ' With no years, Maximum becomes 0 and the later loop never reads a
                            ' row.
                            Me.ProgressBarCaricamentoDati.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    'Sql errore - vedi se il server o il database sono errati
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Errore)
                    NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                    NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                End If
            Else
                ' QueryErrore is set to False explicitly so the year query below still runs when
                ' there was no counting pass.
                GestioneProgressBar = False
                QueryErrore = False
            End If
            '
            If QueryErrore = False Then
                If GestioneProgressBar = True Then
                    ' The counter is reset to 0 so that each row read below moves the bar forward
                    ' one step, from 0 towards Maximum.
                    IndiceNodoScorrimento = 0
                    Me.ProgressBarCaricamentoDati.Value = IndiceNodoScorrimento
                End If
                ' This is the same year selection as the counting query, one row per year in
                ' ascending order. Rows therefore arrive in the order the bar was sized for.
                If VersioneDataBase_internal < New System.Version(2, 5, 6) Then
                    Sql = "select year(StoricoTrasferimenti.DataModifica)"
                    Sql &= " from Hardware"
                    Sql &= " inner join StoricoTrasferimenti"
                    Sql &= "   on Hardware.SIDHardware = StoricoTrasferimenti.SIDHardware "
                    Sql &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Sql &= "   and Hardware.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Sql &= "   and StoricoTrasferimenti.SIDPostazioneA = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Sql &= " group by year(StoricoTrasferimenti.DataModifica)"
                    Sql &= " order by year(StoricoTrasferimenti.DataModifica)"
                Else
                    Sql = "select year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"
                    Sql &= " from Hardware"
                    Sql &= " where Hardware.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Sql &= "   and Hardware.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                    Sql &= " group by year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"
                    Sql &= " order by year(dbo.FNHardwareLastMove(SIDOrganizzazione, SIDHardware))"
                End If
                '
                Cmd = New SqlClient.SqlCommand(Sql, Cn)
                '
                Try
                    rd = Cmd.ExecuteReader
                Catch ex As Exception
                    QueryErrore = True
                    Errore = ex.Message
                End Try
                If QueryErrore = False Then
                    With rd
                        If .HasRows Then
                            Do While .Read
                                If GestioneProgressBar = True Then
                                    IndiceNodoScorrimento += 1
                                    ' The guard keeps Value within Maximum, because a WinForms
                                    ' ProgressBar throws when Value exceeds Maximum. This matters
                                    ' if the second query returns more rows than the count did.
                                    If IndiceNodoScorrimento <= Me.ProgressBarCaricamentoDati.Maximum Then
                                        Me.ProgressBarCaricamentoDati.Value = IndiceNodoScorrimento
                                    End If
                                End If
                                '
                                AnnoScaricamento = .GetInt32(0)
                                '
                                NodoLetto = NodoPadre.FirstNode
                                '
                                NodoGiaEsistente = False
                                ' A year node is created or matched here just as in
                                ' CaricaAnniPostazioneScaricoPrimoValore. Nodes that survived the
                                ' error clean-up are reused rather than added again.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoFiglio = NodoPadre.Nodes.Add(AnnoScaricamento)
                                    NodoFiglio.Name = SIDOrganizzazione.ToString & "AS" & AnnoScaricamento
                                    NodoFiglio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.AnnoPostazioneScaricamento)
                                    NodoFiglio.Tag.NomeServer = NomeDataServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio.Tag.SIDArea = GUID_SISTEMA
                                    NodoFiglio.Tag.SIDSito = GUID_SISTEMA
                                    NodoFiglio.Tag.SIDBuilding = GUID_SISTEMA
                                    NodoFiglio.Tag.SIDPiano = GUID_SISTEMA
                                    NodoFiglio.Tag.SIDRoom = GUID_SISTEMA
                                    NodoFiglio.Tag.SIDPostazione = GUID_POSTAZIONE_SCARICO_250
                                    NodoFiglio.Tag.AnnoScaricamento = AnnoScaricamento
                                    '
                                    NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                Else
                                    ' The loop variable is the index captured earlier, and the
                                    ' walk is by NextNode. When duplicate years exist, the last
                                    ' matching child becomes NodoFiglio.
                                    For IndiceNodoLetto = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoLetto.Tag.AnnoScaricamento = AnnoScaricamento Then
                                            NodoGiaEsistente = True
                                            '
                                            NodoFiglio = NodoLetto
                                            NodoFiglio.Text = AnnoScaricamento
                                        End If
                                        NodoLetto = NodoLetto.NextNode
                                    Next
                                    If NodoGiaEsistente = False Then
                                        NodoFiglio = NodoPadre.Nodes.Add(AnnoScaricamento)
                                        NodoFiglio.Name = SIDOrganizzazione.ToString & "AS" & AnnoScaricamento
                                        NodoFiglio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.AnnoPostazioneScaricamento)
                                        NodoFiglio.Tag.NomeServer = NomeDataServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio.Tag.SIDArea = GUID_SISTEMA
                                        NodoFiglio.Tag.SIDSito = GUID_SISTEMA
                                        NodoFiglio.Tag.SIDBuilding = GUID_SISTEMA
                                        NodoFiglio.Tag.SIDPiano = GUID_SISTEMA
                                        NodoFiglio.Tag.SIDRoom = GUID_SISTEMA
                                        NodoFiglio.Tag.SIDPostazione = GUID_POSTAZIONE_SCARICO_250
                                        NodoFiglio.Tag.AnnoScaricamento = AnnoScaricamento
                                        '
                                        NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    End If
                                End If
                                '
                                If Not NodoEspandi Is Nothing Then
                                    ' The year of NodoEspandi's Tag decides which node is opened.
                                    ' Only that node is selected, loaded through CaricaHardware
                                    ' with NodoEspandi passed on, and expanded.
                                    If AnnoScaricamento = NodoEspandi.Tag.AnnoScaricamento Then
                                        NodoFiglio.TreeView.SelectedNode = NodoFiglio
                                        Me.CaricaHardware(NodoFiglio, NodoEspandi)
                                        NodoFiglio.Expand()
                                    Else
                                        ' Every other year gets only CaricaHardwarePrimoValore.
                                        Me.CaricaHardwarePrimoValore(NodoFiglio)
                                    End If
                                Else
                                    Me.CaricaHardwarePrimoValore(NodoFiglio)
                                End If
                            Loop
                        End If
                        ' The reader is closed even when it returned no rows. A year query failure
                        ' adds the same red error node as the counting query does.
                        .Close()
                    End With
                Else
                    'Sql errore 2 - vedi se il server o il database sono errati
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Errore)
                    NodoFiglio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                    NodoFiglio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                End If
            End If
        Else
            'Errore di connessione al database
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Errore, vbOKOnly, My.Resources.Attenzione)
        End If
        '
        Finally
        ' Cn is checked for Nothing because an exception raised before the connection was created
        ' would otherwise fail again inside Finally. The progress bar is hidden only when this
        ' call showed it.
        If Not Cn Is Nothing Then Cn.Close()
        If GestioneProgressBar = True Then
            Me.ProgressBarCaricamentoDati.Visible = False
        End If
        ' EndUpdate matches the BeginUpdate above, so the tree repaints once with all added and
        ' removed nodes.
        Me.Albero.EndUpdate()
        Me.Albero.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
#End Region

#End Region

End Class
