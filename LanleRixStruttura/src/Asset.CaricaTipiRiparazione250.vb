' Loads the repair types of one organization from the TipiRiparazione table and shows them as
' child nodes of a tree node. The parent node's late-bound Tag supplies the server, database,
' configuration, database version and organization key. Each child copies those values and adds
' its own SIDRiparazione, which is also the key used to find an existing child to rename instead
' of adding a new one. CaricaTipiRiparazione250 does the full load with a progress bar, cursor
' events and batched tree updates, while CaricaTipiRiparazione250PrimoValore adds or renames only
' the child for GUID_SISTEMA. A failed connection shows a message box, and a failed query adds a
' red message child instead.
#Region " Imports "

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.StoredProcedures.Generale
Imports System.Windows.Forms
Imports System.Windows.Forms.TreeNode
Imports LanleRix.Forms

#End Region

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Variabili rentador "

#End Region

#Region " Sub e Function "

    ''' <summary>
    ''' Rebuilds the children of NodoPadre for its organization. It first drops earlier message
    ''' children and, when a progress bar is set, counts the rows to size it. It then reads the rows
    ''' ordered by description, and each row either renames the child with the same SIDRiparazione
    ''' or appends a new child. Repair-type children already present are not removed here.
    ''' </summary>
    Private Sub CaricaTipiRiparazione250(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        Dim NodoTmp As New System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim i As Long
        Dim c As Long
        Dim NodoLoop As Boolean
        Dim NodoCorrente As System.Windows.Forms.TreeNode
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim ErroreAccessoDatagridClienti As Boolean
        Dim ErroreAccessoDatagridTipiTelefono As Boolean
        Dim MessaggioErrore As String
        Dim sql As String
        Dim SIDRiparazione As System.Guid
        Dim DescrizioneRiparazione As String
        Dim Maximum As Long
        Dim UtilizzaProgressBar As Boolean
        ' ProcSP is used only to build the connection string, and it carries the control's
        ' connection timeout.
        Dim ProcSP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        ' The node is flagged as opened before any query runs, so the flag is set even when
        ' loading fails.
        NodoPadre.Tag.NodoAperto = True

        ' The wait cursor and BeginUpdate are undone in the Finally block, which runs on every
        ' path through the queries.
        RaiseEvent MostraCursoreClessidra()

        Me.Albero.BeginUpdate()

        ' The parent Tag is late bound and must carry NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione. These values are
        ' copied into each new child Tag.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Removes the message children left by an earlier load. The next sibling is taken before
        ' Remove so the walk keeps its place, and it is not advanced on the last index, where none
        ' exists. Example: for children at indexes 0 to 2 with a message at 1, c is 2. At i=1 the
        ' cursor moves to the old third node before the message is removed, and at i=2 that node
        ' is checked.
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoCorrente = NodoPadre.FirstNode
            c = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To c
                NodoTmp = NodoCorrente
                If i <> c Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                If NodoTmp.Tag.TipoNodo = TipoNodoAlberoStruttura.Messaggio Then
                    NodoTmp.Remove()
                End If
            Next
        End If

        ' An Open failure is caught and recorded rather than thrown. The flag skips every query
        ' and leads to the message box at the end.
        cn = New SqlConnection(ProcSP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            cn.Open()
        Catch ex As Exception
            ErroreAccessoDatagridClienti = True
            MessaggioErrore = ex.Message
        End Try

        Try
        If ErroreAccessoDatagridClienti = False Then

            ' The progress bar is optional. Without it, the count query is skipped and only the
            ' list query runs.
            If Me.ProgressBarCaricamentoDati_internal IsNot Nothing Then

                UtilizzaProgressBar = True
                Me.ProgressBarCaricamentoDati_internal.Visible = True

                ' The count runs as a separate query before the list, only to set the bar's
                ' Maximum.
                sql = "Select count(*) as NumeroRecord"
                sql = sql & " from TipiRiparazione"
                sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
                cmd = New SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    dr = cmd.ExecuteReader
                Catch ex As Exception
                    ErroreAccessoDatagridTipiTelefono = True
                    MessaggioErrore = ex.Message
                End Try

                If ErroreAccessoDatagridTipiTelefono = False Then

                    With dr
                        ' count(*) returns a single int row, read with GetInt32. The else branch
                        ' leaves a Maximum of 0.
                        If .HasRows = True Then
                            .Read()
                            Maximum = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati_internal.Maximum = Maximum
                        Else
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        dr.Close()
                    End With

                Else
                    ' A failed count adds one red message child and, through the flag, also skips
                    ' the list query. The next full load removes this child in the loop above.
                    NodoTmp = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                    NodoTmp.ForeColor = Drawing.Color.Red
                    NodoTmp.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Messaggio)
                    NodoTmp.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_RIPARAZIONE_VIETATA)
                    NodoTmp.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_RIPARAZIONE_VIETATA)
                End If

            Else
                ' With no progress bar the flag is reset explicitly, so the list query below runs.
                UtilizzaProgressBar = False
                ErroreAccessoDatagridTipiTelefono = False
            End If

            If ErroreAccessoDatagridTipiTelefono = False Then

                If UtilizzaProgressBar = True Then
                    ' i is reused here as the row counter for the bar, starting from 0.
                    i = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = i
                End If

                ' Ordering by description means new children are appended alphabetically. A child
                ' that already exists is only renamed and keeps its position.
                sql = "Select SIDRiparazione, DescrizioneRiparazione"
                sql = sql & " from TipiRiparazione"
                sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
                sql = sql & " order by DescrizioneRiparazione"
                cmd = New SqlCommand(sql, cn)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    dr = cmd.ExecuteReader
                Catch ex As Exception
                    ErroreAccessoDatagridTipiTelefono = True
                    MessaggioErrore = ex.Message
                End Try

                If ErroreAccessoDatagridTipiTelefono = False Then

                    With dr

                        If .HasRows = True Then

                            Do While .Read()

                                If UtilizzaProgressBar = True Then
                                    i = i + 1
                                    ' The count and the list are two separate queries, so the list
                                    ' can return more rows than counted. Value is capped at
                                    ' Maximum, because a ProgressBar rejects a Value above it.
                                    ' Example: with a count of 3 and 4 rows read, the 4th row
                                    ' leaves Value at 3.
                                    If i <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = i
                                    End If
                                End If

                                SIDRiparazione = .GetGuid(0)
                                DescrizioneRiparazione = Trim(.GetString(1))

                                ' The GUID_SISTEMA row is shown with the localized resource text
                                ' instead of its stored description.
                                If SIDRiparazione = GUID_SISTEMA Then
                                    DescrizioneRiparazione = My.Resources.Riparazione_non_definita
                                End If

                                ' NodoLoop records whether any existing child already carries this
                                ' row's SIDRiparazione.
                                NodoCorrente = NodoPadre.FirstNode
                                NodoLoop = False
                                ' With no children yet, the row is added directly. Its Tag is set
                                ' up the same way as in the append branch below.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoTmp = NodoPadre.Nodes.Add(DescrizioneRiparazione)
                                    NodoTmp.Tag = New TipoNodo(TipoNodoAlberoStruttura.tipoRiparazione)
                                    NodoTmp.Tag.NomeServer = NomeServer
                                    NodoTmp.Tag.NomeDataBase = NomeDataBase
                                    NodoTmp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoTmp.Tag.VersioneDataBase = VersioneDataBase
                                    NodoTmp.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoTmp.Tag.SIDRiparazione = SIDRiparazione
                                    NodoTmp.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_RIPARAZIONE)
                                    NodoTmp.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_RIPARAZIONE)
                                Else
                                    ' Compares the string form of every child's
                                    ' Tag.SIDRiparazione. The loop does not stop at a match, so
                                    ' every child with that key gets the new text and NodoTmp ends
                                    ' on the last one. Each child reached here needs a Tag with
                                    ' SIDRiparazione, since message children were removed at the
                                    ' start. c is reused as the loop index, and its bounds are
                                    ' taken once; no node is added inside the loop.
                                    For c = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoCorrente.Tag.SIDRiparazione.ToString = SIDRiparazione.ToString Then
                                            NodoLoop = True
                                            NodoTmp = NodoCorrente
                                            NodoTmp.Text = DescrizioneRiparazione
                                        End If
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next
                                    ' Appended only when no existing child matched, so reloading
                                    ' does not duplicate repair types.
                                    If NodoLoop = False Then
                                        NodoTmp = NodoPadre.Nodes.Add(DescrizioneRiparazione)
                                        NodoTmp.Tag = New TipoNodo(TipoNodoAlberoStruttura.tipoRiparazione)
                                        NodoTmp.Tag.NomeServer = NomeServer
                                        NodoTmp.Tag.NomeDataBase = NomeDataBase
                                        NodoTmp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoTmp.Tag.VersioneDataBase = VersioneDataBase
                                        NodoTmp.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoTmp.Tag.SIDRiparazione = SIDRiparazione
                                        NodoTmp.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_RIPARAZIONE)
                                        NodoTmp.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_RIPARAZIONE)
                                    End If
                                End If

                            Loop

                        End If

                        ' The reader is closed here, before the connection is closed in Finally.
                        dr.Close()

                    End With

                Else
                    ' A failed list query adds one red message child in place of the repair types.
                    NodoTmp = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                    NodoTmp.ForeColor = Drawing.Color.Red
                    NodoTmp.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Messaggio)
                    NodoTmp.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_RIPARAZIONE_VIETATA)
                    NodoTmp.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_RIPARAZIONE_VIETATA)
                End If

            End If

        Else
            ' Reached only when the connection could not be opened. The exception text is shown
            ' after the localized prefix.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Runs on every path. The bar is hidden only if it was shown, and EndUpdate pairs with the
        ' BeginUpdate called before the Try.
        cn.Close()

        If UtilizzaProgressBar = True Then
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        Me.Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()

        End Try
    End Sub

    ''' <summary>
    ''' Adds or renames only the child for the GUID_SISTEMA repair type of the parent's
    ''' organization. It uses the same Tag fields and the same SIDRiparazione matching as
    ''' CaricaTipiRiparazione250, so a later full load renames this child instead of adding a
    ''' duplicate. Unlike the full load, it uses no progress bar, raises no cursor events, makes no
    ''' BeginUpdate call, does not set NodoAperto and does not remove message children.
    ''' </summary>
    Private Sub CaricaTipiRiparazione250PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        Dim NodoTmp As New System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim i As Integer
        Dim NodoLoop As Boolean
        Dim NodoCorrente As System.Windows.Forms.TreeNode
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim dr As SqlDataReader
        Dim ErroreAccessoDatagridClienti As Boolean
        Dim ErroreAccessoDatagridTipiTelefono As Boolean
        Dim MessaggioErrore As String
        Dim sql As String
        Dim SIDRiparazione As System.Guid
        Dim DescrizioneRiparazione As String
        Dim ProcSP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' As in the full load, an Open failure is recorded and reported by the message box at the
        ' end, not thrown.
        cn = New SqlConnection(ProcSP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            cn.Open()
        Catch ex As Exception
            ErroreAccessoDatagridClienti = True
            MessaggioErrore = ex.Message
        End Try

        Try
        If ErroreAccessoDatagridClienti = False Then

            sql = "Select SIDRiparazione, DescrizioneRiparazione"
            sql = sql & " from TipiRiparazione"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The query is filtered to the single row keyed by GUID_SISTEMA, sent in its string
            ' form. At most that row is read below.
            sql = sql & "   and SIDRiparazione = @SIDRiparazione"
            cmd = New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            cmd.Parameters.AddWithValue("@SIDRiparazione", GUID_SISTEMA.ToString)
            Try
                dr = cmd.ExecuteReader
            Catch ex As Exception
                ErroreAccessoDatagridTipiTelefono = True
                MessaggioErrore = ex.Message
            End Try

            If ErroreAccessoDatagridTipiTelefono = False Then

                With dr

                    ' When no row matches, no child is added and the method only closes the
                    ' reader.
                    If .HasRows = True Then

                        .Read()

                        SIDRiparazione = .GetGuid(0)
                        DescrizioneRiparazione = Trim(.GetString(1))

                        ' A returned row carries GUID_SISTEMA because of the filter, so the text
                        ' becomes the resource string rather than the stored description.
                        If SIDRiparazione = GUID_SISTEMA Then
                            DescrizioneRiparazione = My.Resources.Riparazione_non_definita
                        End If

                        ' Same rule as the full load: rename every child with this SIDRiparazione,
                        ' or append one child if none matches. Here the comparison reads
                        ' Tag.SIDRiparazione on every existing child.
                        NodoCorrente = NodoPadre.FirstNode
                        NodoLoop = False
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoTmp = NodoPadre.Nodes.Add(DescrizioneRiparazione)
                            NodoTmp.Tag = New TipoNodo(TipoNodoAlberoStruttura.tipoRiparazione)
                            NodoTmp.Tag.NomeServer = NomeServer
                            NodoTmp.Tag.NomeDataBase = NomeDataBase
                            NodoTmp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoTmp.Tag.VersioneDataBase = VersioneDataBase
                            NodoTmp.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoTmp.Tag.SIDRiparazione = SIDRiparazione
                            NodoTmp.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_RIPARAZIONE)
                            NodoTmp.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_RIPARAZIONE)
                        Else
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoCorrente.Tag.SIDRiparazione.ToString = SIDRiparazione.ToString Then
                                    NodoLoop = True
                                    NodoTmp = NodoCorrente
                                    NodoTmp.Text = DescrizioneRiparazione
                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next
                            If NodoLoop = False Then
                                NodoTmp = NodoPadre.Nodes.Add(DescrizioneRiparazione)
                                NodoTmp.Tag = New TipoNodo(TipoNodoAlberoStruttura.tipoRiparazione)
                                NodoTmp.Tag.NomeServer = NomeServer
                                NodoTmp.Tag.NomeDataBase = NomeDataBase
                                NodoTmp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoTmp.Tag.VersioneDataBase = VersioneDataBase
                                NodoTmp.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoTmp.Tag.SIDRiparazione = SIDRiparazione
                                NodoTmp.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_RIPARAZIONE)
                                NodoTmp.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_RIPARAZIONE)
                            End If
                        End If

                    End If

                    dr.Close()

                End With

            Else
                ' A failed query adds the same red message child as the full load.
                NodoTmp = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                NodoTmp.ForeColor = Drawing.Color.Red
                NodoTmp.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Messaggio)
                NodoTmp.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_RIPARAZIONE_VIETATA)
                NodoTmp.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_RIPARAZIONE_VIETATA)
            End If

        Else
            ' Shown only when the connection failed, with the exception text after the localized
            ' prefix.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Closes the connection on every path, including after a failed Open.
        cn.Close()
        End Try

    End Sub

#End Region

End Class
