' Fills a tree node with child nodes for the versions stored in TipiPianoOperativoVersioni,
' filtered by the organization and the three type SIDs that the parent node's Tag carries. One
' method loads only the lowest version. The other loads every version, drives an optional progress
' bar, raises cursor events and suspends tree redraws. Both merge results into existing children:
' a child whose Tag.Versione equals a row's version only has its text refreshed, and otherwise a
' new child is appended whose Tag copies the parent's connection context. A failed connection
' shows a message box, while a failed query adds a red access-denied child that the full loader
' deletes on its next run.
Imports LanleRix.StoredProcedures
Imports LanleRix.RemotingClientConnections
Imports LanleRix.IconeHardware
Imports LanleRix.DBM.DataBaseManager
Imports LanleRix.AssetUtility.AssetConstant
Imports System.Data.SqlClient
Imports LanleRix.AssetUtility.AssetMessageBoxes
Imports LanleRix.Registry
Imports LanleRix.Utility

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Proprieta'"
#End Region

#Region "Eventi"
#End Region

#Region "Metodi Privati"
    ''' <summary>
    ''' Reads the versions in ascending order but consumes only the first row, so the parent gains
    ''' or refreshes at most one child, the lowest version. For example, rows 1.0.2 and 2.0.0 yield
    ''' just "1.0.2 - description". It touches no cursor, redraw or progress-bar state, so any of
    ''' that is up to the caller.
    ''' </summary>
    Private Sub CaricaTipiPianoOperativoVersioni350PrimoValore( _
                        ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim i As Integer
        Dim TrovatoStessoValore As Boolean
        Dim NodoScorrimento As TreeNode

        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim Reader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        Dim Sql As String
        Dim SIDOrganizzazione As System.Guid
        Dim SIDTipoPianoOperativo1 As System.Guid
        Dim SIDTipoPianoOperativo2 As System.Guid
        Dim SIDTipoPianoOperativo3 As System.Guid
        Dim DescrizioneVersionePianoOperativo As String
        Dim MajorVersion As Integer = 0
        Dim MinorVersion As Integer = 0
        Dim BuildVersion As Integer = 0
        Dim VersioneTipoPianoOperativo As System.Version

        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Tag is an Object, so these reads are late-bound: the parent's Tag must be non-null and
        ' expose every one of these members, or the call fails at run time before any connection
        ' is made.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1
        SIDTipoPianoOperativo2 = NodoPadre.Tag.SIDTipoPianoOperativo2
        SIDTipoPianoOperativo3 = NodoPadre.Tag.SIDTipoPianoOperativo3

        Connessione = New System.Data.SqlClient.SqlConnection( _
                    SP.StringaConnessione(NomeServer, NomeDataBase))
        ' The outer Try/Finally closes the reader and the connection on every path, including
        ' exceptions thrown while the tree is being changed.
        Try
        ' An open failure is recorded in Errore instead of propagating, which routes control to
        ' the message box branch below rather than to the access-denied node.
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Errore = False Then

            ' Ordering by all three version parts is what makes the first row the lowest version;
            ' the filter values go in as parameters, not as concatenated text.
            Sql = "Select MajorVersion, MinorVersion, BuildVersion, " & _
                    "DescrizioneVersionePianoOperativo"
            Sql &= " from TipiPianoOperativoVersioni"
            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
            Sql &= "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
            Sql &= "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
            Sql &= " order by MajorVersion, MinorVersion, BuildVersion"

            Comando = New System.Data.SqlClient.SqlCommand(Sql, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1)
            Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2)
            Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3)
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
            If Errore = False Then
                With Reader
                    ' An empty result adds nothing and leaves existing children untouched.
                    If .HasRows = True Then
                        .Read()

                        ' All four columns are read with typed getters, so a NULL in any of them
                        ' makes the getter throw out of the method; only the Finally cleanup runs.
                        MajorVersion = .GetInt32(0)
                        MinorVersion = .GetInt32(1)
                        BuildVersion = .GetInt32(2)
                        ' Trim drops padding from the description so node text reads "1.2.3 -
                        ' Name" and not "1.2.3 - Name    ".
                        DescrizioneVersionePianoOperativo = Trim(.GetString(3))

                        ' A three-part Version prints as "Major.Minor.Build" and compares by
                        ' value. Negative column values make this constructor throw.
                        VersioneTipoPianoOperativo = New System.Version(MajorVersion, _
                                                                        MinorVersion, _
                                                                        BuildVersion)

                        NodoScorrimento = NodoPadre.FirstNode

                        TrovatoStessoValore = False

                        ' With no children there is nothing to merge against, so the node is added
                        ' directly.
                        If NodoPadre.FirstNode Is Nothing Then

                            Nodo = NodoPadre.Nodes.Add(VersioneTipoPianoOperativo.ToString & " - " & _
                                                        DescrizioneVersionePianoOperativo)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.VersionePianoOperativo)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            Nodo.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                            Nodo.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                            Nodo.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3
                            Nodo.Tag.DescrizioneVersionePianoOperativo = DescrizioneVersionePianoOperativo
                            Nodo.Tag.Versione = VersioneTipoPianoOperativo

                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO)
                        Else
                            ' The index range only sets how many times the loop runs; the actual
                            ' walk is done through NodoScorrimento. Every existing child's Tag
                            ' must expose a Versione convertible to Version, or the late-bound
                            ' comparison fails.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' A match reuses the existing node and changes only its Text; its
                                ' Tag, including the stored description, keeps its earlier values.
                                If CType(NodoScorrimento.Tag.Versione, System.Version) = VersioneTipoPianoOperativo Then
                                    TrovatoStessoValore = True
                                    Nodo = NodoScorrimento
                                    Nodo.Text = VersioneTipoPianoOperativo.ToString & " - " & _
                                                DescrizioneVersionePianoOperativo
                                End If

                                ' On the last child NextNode returns Nothing, but the loop ends on
                                ' count, so that Nothing is never dereferenced.
                                NodoScorrimento = NodoScorrimento.NextNode

                            Next
                            ' Nodes.Add appends, so a newly found version lands after the existing
                            ' children whatever its version number.
                            If TrovatoStessoValore = False Then
                                Nodo = NodoPadre.Nodes.Add(VersioneTipoPianoOperativo.ToString & " - " & _
                                                        DescrizioneVersionePianoOperativo)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.VersionePianoOperativo)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                Nodo.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                                Nodo.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                                Nodo.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3
                                Nodo.Tag.DescrizioneVersionePianoOperativo = DescrizioneVersionePianoOperativo
                                Nodo.Tag.Versione = VersioneTipoPianoOperativo

                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO)
                            End If
                        End If
                    End If

                    ' Closing here frees the reader as soon as the rows are consumed; the second
                    ' Close in Finally is harmless on an already closed reader.
                    .Close()

                End With
            Else
                ' A query failure, typically a permissions error, becomes a red child with the
                ' forbidden icon. Its ICONA_ACCESSO_NEGATO tag type is the marker the full loader
                ' uses to remove it later.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = System.Drawing.Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ICONA_ACCESSO_NEGATO)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO_VIETATA)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO_VIETATA)
            End If

        Else
            ' Only the connection failure is reported by dialog, with the server's message
            ' appended after a colon; no node is added in this case.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, _
                        MsgBoxStyle.OkOnly, _
                        My.Resources.Attenzione)
        End If
        Finally
            If Not Reader Is Nothing Then Reader.Close()
            Connessione.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Loads every version row under the parent. It clears old access-denied markers, counts rows
    ''' for the progress bar when one is set, then merges each row as the single-value loader does.
    ''' The parent is flagged as opened, and the UI is put into a busy state that Finally restores.
    ''' </summary>
    Private Sub CaricaTipiPianoOperativoVersioni350(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim i, j As Long
        Dim TrovatoStessoValore As Boolean
        Dim NodoScorrimento As TreeNode

        Dim Connessione As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim Reader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""

        Dim Sql As String
        Dim SIDOrganizzazione As System.Guid
        Dim SIDTipoPianoOperativo1 As System.Guid
        Dim SIDTipoPianoOperativo2 As System.Guid
        Dim SIDTipoPianoOperativo3 As System.Guid
        Dim DescrizioneVersionePianoOperativo As String
        Dim MajorVersion As Integer = 0
        Dim MinorVersion As Integer = 0
        Dim BuildVersion As Integer = 0
        Dim VersioneTipoPianoOperativo As System.Version
        Dim NumeroRecord As Long
        Dim CaricamentoConProgressBar As Boolean

        Dim SP As New SP(ConnectionTimeOut_internal)

        ' The flag is set before any query runs, so it stays True even when the load fails.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()
        ' Redraws stay suspended for the whole load and are resumed by EndUpdate in the Finally
        ' block, so many additions repaint only once.
        Albero.BeginUpdate()

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1
        SIDTipoPianoOperativo2 = NodoPadre.Tag.SIDTipoPianoOperativo2
        SIDTipoPianoOperativo3 = NodoPadre.Tag.SIDTipoPianoOperativo3

        ' Removes the access-denied children left by an earlier failed load. The walker is
        ' advanced before Remove, because a removed node is no longer in the collection and its
        ' NextNode could not continue the walk. j is fixed up front, so the loop count is the
        ' original number of children even though some are deleted. Version nodes whose rows no
        ' longer exist are never removed.
        If Not (NodoPadre.FirstNode Is Nothing) Then
            NodoScorrimento = NodoPadre.FirstNode
            j = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To j
                Nodo = NodoScorrimento
                ' On the last child there is no next node, so the walker simply stays put.
                If i <> j Then
                    NodoScorrimento = NodoScorrimento.NextNode
                End If
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.ICONA_ACCESSO_NEGATO Then
                    Nodo.Remove()
                End If
            Next
        End If

        Connessione = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Errore = False Then

            ' The progress bar is optional; only when it exists does the method spend an extra
            ' count query to size it. With 5 matching rows, Maximum becomes 5 and Value later
            ' steps through 1 to 5.
            If Not (Me.ProgressBarCaricamentoDati_internal Is Nothing) Then

                CaricamentoConProgressBar = True

                Me.ProgressBarCaricamentoDati_internal.Visible = True

                ' The WHERE clause must match the main query's filter, or Maximum and the number
                ' of rows read will diverge.
                Sql = "Select count(*) as NumeroRecord"
                Sql &= " from TipiPianoOperativoVersioni"
                Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                Sql &= "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                Sql &= "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"

                Comando = New System.Data.SqlClient.SqlCommand(Sql, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1)
                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2)
                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3)

                Try
                    Reader = Comando.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try

                If Errore = False Then
                    With Reader

                        If .HasRows = True Then
                            .Read()

                            ' The count is a single integer row, read before the main query so the
                            ' bar's range is known before the first step.
                            NumeroRecord = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord

                        Else
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If

                        .Close()

                    End With

                Else
                    ' A count failure leaves Errore True, so the main query is skipped and only
                    ' this marker is added for this run.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ICONA_ACCESSO_NEGATO)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO_VIETATA)

                End If

            Else
                ' Without a progress bar the count query is skipped entirely, and the load
                ' continues with the main query.
                CaricamentoConProgressBar = False
                Errore = False
            End If

            If Errore = False Then

                If CaricamentoConProgressBar = True Then
                    ' i, used earlier as the cleanup loop index, is reused here as the progress
                    ' counter.
                    i = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = i
                End If

                ' The same ordered query as the single-value loader, but here every row is
                ' consumed.
                Sql = "Select MajorVersion, MinorVersion, BuildVersion, " & _
                        "DescrizioneVersionePianoOperativo"
                Sql &= " from TipiPianoOperativoVersioni"
                Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql &= "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
                Sql &= "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
                Sql &= "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"
                Sql &= " order by MajorVersion, MinorVersion, BuildVersion"

                Comando = New System.Data.SqlClient.SqlCommand(Sql, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1)
                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2)
                Comando.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3)
                Try
                    Reader = Comando.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try
                If Errore = False Then
                    With Reader
                        If .HasRows = True Then

                            ' Rows are processed in ascending version order; a repeated version
                            ' finds the node added or refreshed earlier, so the last description
                            ' read for it wins in the text.
                            While .Read = True
                                If CaricamentoConProgressBar = True Then
                                    i = i + 1
                                    ' Setting Value above Maximum throws, so this guard keeps the
                                    ' bar valid if more rows arrive than the earlier count found.
                                    ' For example, a count of 3 with 4 rows read leaves Value at
                                    ' 3.
                                    If i <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = i
                                    End If
                                End If

                                MajorVersion = .GetInt32(0)
                                MinorVersion = .GetInt32(1)
                                BuildVersion = .GetInt32(2)
                                DescrizioneVersionePianoOperativo = Trim(.GetString(3))

                                VersioneTipoPianoOperativo = New System.Version(MajorVersion, _
                                                                                MinorVersion, _
                                                                                BuildVersion)

                                ' Each row restarts the merge scan from the first child, so a full
                                ' load costs rows times children comparisons.
                                NodoScorrimento = NodoPadre.FirstNode

                                TrovatoStessoValore = False

                                If NodoPadre.FirstNode Is Nothing Then

                                    Nodo = NodoPadre.Nodes.Add(VersioneTipoPianoOperativo.ToString & " - " & _
                                                                DescrizioneVersionePianoOperativo)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.VersionePianoOperativo)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    Nodo.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                                    Nodo.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                                    Nodo.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3
                                    Nodo.Tag.DescrizioneVersionePianoOperativo = DescrizioneVersionePianoOperativo
                                    Nodo.Tag.Versione = VersioneTipoPianoOperativo

                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO)
                                Else
                                    ' j, the cleanup bound earlier, is reused here as the merge
                                    ' loop index; its value is not read inside the loop.
                                    For j = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        ' As in the single-value loader, a match refreshes only
                                        ' Text, and every child's Tag must expose a Versione.
                                        If CType(NodoScorrimento.Tag.Versione, System.Version) = VersioneTipoPianoOperativo Then
                                            TrovatoStessoValore = True
                                            Nodo = NodoScorrimento
                                            Nodo.Text = VersioneTipoPianoOperativo.ToString & " - " & _
                                                        DescrizioneVersionePianoOperativo
                                        End If

                                        NodoScorrimento = NodoScorrimento.NextNode

                                    Next
                                    ' Unmatched versions are appended at the end; because rows
                                    ' arrive sorted, a first load yields ascending order.
                                    If TrovatoStessoValore = False Then
                                        Nodo = NodoPadre.Nodes.Add(VersioneTipoPianoOperativo.ToString & " - " & _
                                                        DescrizioneVersionePianoOperativo)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.VersionePianoOperativo)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        Nodo.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                                        Nodo.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                                        Nodo.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3
                                        Nodo.Tag.DescrizioneVersionePianoOperativo = DescrizioneVersionePianoOperativo
                                        Nodo.Tag.Versione = VersioneTipoPianoOperativo

                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO)
                                    End If
                                End If
                            End While

                        End If

                        .Close()

                    End With
                Else
                    ' A failure of the main query adds the same access-denied marker as a failed
                    ' count, and the next load removes it.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ICONA_ACCESSO_NEGATO)

                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_VERSIONE_TIPO_PIANO_OPERATIVO_VIETATA)

                End If
            End If

        Else
            ' Connection failures are reported by dialog only. The progress bar was never shown on
            ' this path, since the flag is set only after the open succeeds.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, _
                        MsgBoxStyle.OkOnly, _
                        My.Resources.Attenzione)
        End If
        Finally
            ' Everything from here runs on every exit path, including exceptions. It undoes the
            ' busy state set at the start.
            If Not Reader Is Nothing Then Reader.Close()
            Connessione.Close()

        ' Only a bar this call made visible is hidden, so a missing bar or a failed connection
        ' leaves the bar untouched.
        If CaricamentoConProgressBar = True Then
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Pairs with BeginUpdate above and repaints the tree with all added or refreshed nodes at
        ' once.
        Albero.EndUpdate()
        ' Pairs with the hourglass event raised at the start, so listeners can restore the normal
        ' cursor.
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub
#End Region

End Class
