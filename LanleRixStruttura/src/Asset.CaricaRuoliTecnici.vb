' Builds the child nodes for technical roles under a tree node, reading rows from the
' SEGruppiDiServiziServiziEnterpriseRuoliTecnici table filtered by the organization, service group
' and enterprise service identifiers stored in the parent node's Tag.
' CaricaRuoliTecniciPrimoValore reads only the first row of the ordered result and adds or renames
' a single child. CaricaRuoliTecnici loads every row, drives an optional progress bar from a
' preliminary count query, and calls CaricaPostazioniDentroRuoliTecniciPrimoValore on each role
' node. Both routines match existing children by SIDRuoloTecnico, so a node that already exists is
' renamed rather than duplicated. A failed connection shows a message box, while a failed query
' adds a red MessaggioAlbero node that CaricaRuoliTecnici removes before its next load.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Forms.cpp_Messaggi


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Runs one query but reads only its first row, ordered by description, so each call adds or
    ''' renames at most one role child under NodoPadre. The full list is loaded by
    ''' CaricaRuoliTecnici.
    ''' </summary>
    Private Sub CaricaRuoliTecniciPrimoValore(ByRef NodoPadre As TreeNode)

        ' Records whether an existing child already carries the current role SID; while it stays
        ' False, a new node is added.
        Dim APiudiUno As Boolean

        Dim NodoFiglio As New TreeNode

        Dim Server As String = ""
        Dim DB As String = ""

        Dim Tipo As ConfigurazioneLanleRix
        Dim Versione As Version

        Dim y As Integer

        Dim NodoTmp As TreeNode

        ' Declared without a value, so the connection stays Nothing until the connection string
        ' has been built.
        Dim Co As SqlConnection
        Dim Cmd As SqlCommand

        ' Stays Nothing when the open or the execute fails; the Finally block checks for that
        ' before closing it.
        Dim sqlDR As SqlDataReader

        ' Error flag: False means every step so far succeeded. Any caught exception sets it to
        ' True and stores its text in Errore.
        Dim OpSql As Boolean
        Dim Errore As String = ""

        ''///////////////////////////////////////////////////////

        Dim SQLString, SoloTabella As String

        Dim Rs As SqlDataReader

        ''///////////////////////////////////////////////////////

        Dim SID_org As System.Guid
        Dim SID_RuoloTecnico As System.Guid
        Dim DescrRuoloTecnico As String

        ''///////////////////////////////////////////////////////

        Server = NodoPadre.Tag.NomeServer
        DB = NodoPadre.Tag.NomeDataBase
        Tipo = NodoPadre.Tag.ConfigurazioneLanleRix
        Versione = NodoPadre.Tag.VersioneDataBase

        ''///////////////////////////////////////////////////////

        Dim SP As New SP(ConnectionTimeOut_internal)

        ' The connection string is built from the server and database names taken from the parent
        ' node.
        Dim cn As String = SP.StringaConnessione(Server, DB)
        Co = New SqlConnection(cn)
        ' The outer Try/Finally closes the reader and the connection on every path, including
        ' exceptions raised while the tree is being built.
        Try

        Try
            ' A failed open is caught and recorded, not rethrown; the message box below reports
            ' it.
            Co.Open()
        Catch ex As Exception
            OpSql = True
            Errore = ex.Message
        End Try

        If OpSql = False Then

            ''///////////////////////////////////////////////////////

            SQLString = "Select SIDRuoloTecnico, DescrizioneRuoloTecnico"
            SQLString = SQLString & " from SEGruppiDiServiziServiziEnterpriseRuoliTecnici"
            SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString = SQLString & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
            SQLString = SQLString & "   and SIDServizioEnterprise = @SIDServizioEnterprise"
            SQLString = SQLString & " order by DescrizioneRuoloTecnico"

            Cmd = New SqlCommand(SQLString, Co)
            ' The three identifiers are passed as parameters in their string form, never
            ' concatenated into the SQL text.
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Cmd.Parameters.AddWithValue("@SIDGruppoDiServizi", NodoPadre.Tag.SIDGruppoDiServizi.ToString)
            Cmd.Parameters.AddWithValue("@SIDServizioEnterprise", NodoPadre.Tag.SIDServizioEnterprise.ToString)
            Try
                sqlDR = Cmd.ExecuteReader
            Catch ex As Exception
                OpSql = True
                Errore = ex.Message
            End Try

            If OpSql = False Then

                With sqlDR
                    ' When the query returns no rows, nothing is added and no message is shown.
                    If .HasRows = True Then
                        .Read()

                        SID_RuoloTecnico = .GetGuid(0)
                        DescrRuoloTecnico = Trim(.GetString(1))

                        ' NodoTmp walks the siblings through NextNode, while the index loop only
                        ' counts one step per existing child.
                        NodoTmp = NodoPadre.FirstNode
                        APiudiUno = False

                        If NodoPadre.FirstNode Is Nothing Then
                            ' A new child copies the connection data and the three parent SIDs and
                            ' adds its own role SID, so it can serve as the parent of later
                            ' queries.
                            NodoFiglio = NodoPadre.Nodes.Add(DescrRuoloTecnico)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.RuoloTecnico)
                            NodoFiglio.Tag.NomeServer = Server
                            NodoFiglio.Tag.NomeDataBase = DB
                            NodoFiglio.Tag.ConfigurazioneLanleRix = Tipo
                            NodoFiglio.Tag.VersioneDataBase = Versione
                            NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoFiglio.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                            NodoFiglio.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                            NodoFiglio.Tag.SIDRuoloTecnico = SID_RuoloTecnico
                            ' The same icon, looked up by key in the dynamic image list, is used
                            ' for the normal and the selected state.
                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_RUOLO_TECNICO)
                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_RUOLO_TECNICO)
                        Else
                            ' Every child is compared. Example: children carry SIDs A and B and
                            ' the row has B, so B's text is refreshed and nothing is added. A row
                            ' with SID C finds no match, and a new node is appended.
                            For y = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' The CType needs each child's Tag to expose SIDRuoloTecnico as a
                                ' Guid.
                                If CType(NodoTmp.Tag.SIDRuoloTecnico, Guid) = SID_RuoloTecnico Then
                                    APiudiUno = True
                                    NodoFiglio = NodoTmp
                                    NodoFiglio.Text = DescrRuoloTecnico
                                End If
                                NodoTmp = NodoTmp.NextNode
                            Next
                            If APiudiUno = False Then
                                NodoFiglio = NodoPadre.Nodes.Add(DescrRuoloTecnico)
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.RuoloTecnico)
                                NodoFiglio.Tag.NomeServer = Server
                                NodoFiglio.Tag.NomeDataBase = DB
                                NodoFiglio.Tag.ConfigurazioneLanleRix = Tipo
                                NodoFiglio.Tag.VersioneDataBase = Versione
                                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoFiglio.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                NodoFiglio.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                                NodoFiglio.Tag.SIDRuoloTecnico = SID_RuoloTecnico
                                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_RUOLO_TECNICO)
                                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_RUOLO_TECNICO)
                            End If
                        End If

                    End If
                    ' The reader is closed here as soon as the row has been used; the Finally
                    ' block calls Close on it again.
                    .Close()
                End With

            Else

                ' A query failure, as opposed to a connection failure, is shown inside the tree as
                ' a red node tagged MessaggioAlbero. CaricaRuoliTecnici removes nodes of that kind
                ' before it reloads.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = Color.Red
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.MessaggioAlbero)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_RUOLO_TECNICO_VIETATO)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_RUOLO_TECNICO_VIETATO)

            End If

        Else

            ' On a connection failure the tree is left untouched and only the server's message is
            ' shown.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Errore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If
        Finally
            ' sqlDR is Nothing when the open or the execute failed, hence the check.
            If Not sqlDR Is Nothing Then sqlDR.Close()
            Co.Close()
        End Try

        ''///////////////////////////////////////////////////////

    End Sub

    ''' <summary>
    ''' Loads all technical roles under NodoPadre. It shows the hourglass cursor and suspends tree
    ''' painting, removes old message nodes, counts the rows for the progress bar, then adds or
    ''' renames one child per row and loads that child's first postazione value.
    ''' </summary>
    Private Sub CaricaRuoliTecnici(ByRef NodoPadre As TreeNode)

        Dim APiudiUno As Boolean

        ' y serves first as the index of the cleanup loop and then as the progress counter. z
        ' holds the last child index, then becomes the inner loop variable.
        Dim y As Int64, z As Int64
        Dim NodoFiglio As New TreeNode

        Dim Server As String = ""
        Dim DB As String = ""

        Dim Tipo As ConfigurazioneLanleRix
        Dim Versione As Version

        Dim NodoTmp As TreeNode

        Dim Co As SqlConnection
        Dim Cmd As SqlCommand

        Dim sqlDR As SqlDataReader

        Dim OpSql As Boolean
        Dim Errore As String = ""

        ''///////////////////////////////////////////////////////

        Dim SQLString, SoloTabella As String

        Dim Rs As SqlDataReader

        ''///////////////////////////////////////////////////////

        Dim SID_org As System.Guid
        Dim SID_RuoloTecnico As System.Guid
        Dim DescrRuoloTecnico As String

        Dim Barra As Boolean


        ' Holds the COUNT(*) result that becomes the progress bar's Maximum.
        Dim NumeroRecord As Long

        ''///////////////////////////////////////////////////////

        NodoPadre.Tag.NodoAperto = True

        ' Paired with MostraCursoreDefault in the Finally block.
        RaiseEvent MostraCursoreClessidra()

        ' Suspends repainting while many nodes are added; EndUpdate runs in the Finally block.
        Me.Albero.BeginUpdate()

        Server = NodoPadre.Tag.NomeServer
        DB = NodoPadre.Tag.NomeDataBase
        Tipo = NodoPadre.Tag.ConfigurazioneLanleRix
        Versione = NodoPadre.Tag.VersioneDataBase

        ''///////////////////////////////////////////////////////

        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Removes message nodes left by an earlier failed load. The next sibling is captured
        ' before Remove, because a removed node no longer has siblings. Example: children
        ' [message, R1] with z = 1: at y = 0 NodoTmp moves to R1 and the message node is removed;
        ' at y = 1 R1 is kept.
        If NodoPadre.FirstNode Is Nothing = False Then
            NodoTmp = NodoPadre.FirstNode
            z = NodoPadre.LastNode.Index
            For y = NodoPadre.FirstNode.Index To z
                NodoFiglio = NodoTmp

                ' On the last child there is no next sibling to move to, so NodoTmp is not
                ' advanced.
                If y <> z Then
                    NodoTmp = NodoTmp.NextNode
                End If

                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.MessaggioAlbero Then
                    NodoFiglio.Remove()
                End If

            Next
        End If

        Dim cn As String = SP.StringaConnessione(Server, DB)
        Co = New SqlConnection(cn)
        Try

        Try
            Co.Open()
        Catch ex As Exception
            OpSql = True
            Errore = ex.Message
        End Try

        If OpSql = False Then

            ' The progress bar is optional. Without it the count query is skipped, Barra stays
            ' False and the main query runs directly.
            If ProgressBarCaricamentoDati_internal Is Nothing = False Then

                Barra = True
                ProgressBarCaricamentoDati_internal.Visible = True

                ' Uses the same filter as the main query, so Maximum matches the number of rows
                ' about to be read.
                SQLString = "Select count(*) as NumeroRecord"
                SQLString = SQLString & " from SEGruppiDiServiziServiziEnterpriseRuoliTecnici"
                SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
                SQLString = SQLString & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                SQLString = SQLString & "   and SIDServizioEnterprise = @SIDServizioEnterprise"

                Cmd = New SqlCommand(SQLString, Co)
                Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Cmd.Parameters.AddWithValue("@SIDGruppoDiServizi", NodoPadre.Tag.SIDGruppoDiServizi.ToString)
                Cmd.Parameters.AddWithValue("@SIDServizioEnterprise", NodoPadre.Tag.SIDServizioEnterprise.ToString)
                Try
                    sqlDR = Cmd.ExecuteReader
                Catch ex As Exception
                    OpSql = True
                    Errore = ex.Message
                End Try

                If OpSql = False Then

                    With sqlDR
                        If .HasRows = True Then
                            .Read()

                            ' COUNT(*) comes back as an int. It is widened into NumeroRecord and
                            ' then assigned to Maximum.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord

                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With

                Else

                    ' If the count query fails, a message node is added and OpSql stays True, so
                    ' the main query below is skipped.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.MessaggioAlbero)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_RUOLO_TECNICO_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_RUOLO_TECNICO_VIETATO)

                End If

            Else

                Barra = False
                OpSql = False

            End If

            ' The main query runs only if the count succeeded or if there is no progress bar.
            If OpSql = False Then

                If Barra = True Then
                    ' The counter starts from zero. Each row read then advances it by one.
                    y = 0
                    ProgressBarCaricamentoDati_internal.Value = y
                End If


                ''///////////////////////////////////////////////////////

                SQLString = "Select SIDRuoloTecnico, DescrizioneRuoloTecnico"
                SQLString = SQLString & " from SEGruppiDiServiziServiziEnterpriseRuoliTecnici"
                SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
                SQLString = SQLString & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                SQLString = SQLString & "   and SIDServizioEnterprise = @SIDServizioEnterprise"
                SQLString = SQLString & " order by DescrizioneRuoloTecnico"

                Cmd = New SqlCommand(SQLString, Co)
                Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Cmd.Parameters.AddWithValue("@SIDGruppoDiServizi", NodoPadre.Tag.SIDGruppoDiServizi.ToString)
                Cmd.Parameters.AddWithValue("@SIDServizioEnterprise", NodoPadre.Tag.SIDServizioEnterprise.ToString)
                Try
                    sqlDR = Cmd.ExecuteReader
                Catch ex As Exception
                    OpSql = True
                    Errore = ex.Message
                End Try

                If OpSql = False Then

                    With sqlDR
                        If .HasRows = True Then
                            ' Every row is matched against the existing children, so expanding the
                            ' node again refreshes names instead of duplicating them. Children
                            ' whose SID is no longer returned are left in place.
                            Do While .Read = True

                                If Barra = True Then
                                    y = y + 1
                                    ' Value is clamped to Maximum. Example: the count gave 3 but 5
                                    ' rows arrive; Value becomes 1, 2 and 3, then stops changing.
                                    If y <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = y
                                    End If
                                End If

                                SID_RuoloTecnico = .GetGuid(0)
                                DescrRuoloTecnico = Trim(.GetString(1))

                                NodoTmp = NodoPadre.FirstNode
                                APiudiUno = False

                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrRuoloTecnico)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.RuoloTecnico)
                                    NodoFiglio.Tag.NomeServer = Server
                                    NodoFiglio.Tag.NomeDataBase = DB
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = Tipo
                                    NodoFiglio.Tag.VersioneDataBase = Versione
                                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                    NodoFiglio.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                                    NodoFiglio.Tag.SIDRuoloTecnico = SID_RuoloTecnico
                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_RUOLO_TECNICO)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_RUOLO_TECNICO)
                                Else
                                    ' z is reused here, since its cleanup role has ended. NodoTmp
                                    ' advances in step with it, one child per pass.
                                    For z = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If CType(NodoTmp.Tag.SIDRuoloTecnico, Guid) = SID_RuoloTecnico Then
                                            APiudiUno = True
                                            NodoFiglio = NodoTmp
                                            NodoFiglio.Text = DescrRuoloTecnico
                                        End If
                                        NodoTmp = NodoTmp.NextNode
                                    Next
                                    If APiudiUno = False Then
                                        ' The same initialization as the first-child branch:
                                        ' connection data, the three parent SIDs and the role SID.
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrRuoloTecnico)
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.RuoloTecnico)
                                        NodoFiglio.Tag.NomeServer = Server
                                        NodoFiglio.Tag.NomeDataBase = DB
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = Tipo
                                        NodoFiglio.Tag.VersioneDataBase = Versione
                                        NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                        NodoFiglio.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                                        NodoFiglio.Tag.SIDRuoloTecnico = SID_RuoloTecnico
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_RUOLO_TECNICO)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_RUOLO_TECNICO)
                                    End If
                                End If

                                ' Called for every role node, whether new or matched, while this
                                ' reader is still open.
                                Call CaricaPostazioniDentroRuoliTecniciPrimoValore(NodoFiglio)
                            Loop
                        End If
                        .Close()
                    End With

                Else

                    ' A failure of the main query leaves the same red MessaggioAlbero node, which
                    ' the next call removes in the cleanup loop.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.MessaggioAlbero)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_RUOLO_TECNICO_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_RUOLO_TECNICO_VIETATO)

                End If
            End If

        Else

            ' On a connection failure no nodes are added. The cursor, the progress bar and
            ' painting are still restored in the Finally block.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Errore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If
        Finally
            ' Cleanup runs even if an exception escapes the Try: it closes the reader and the
            ' connection, hides the bar, resumes painting and restores the cursor.
            If Not sqlDR Is Nothing Then sqlDR.Close()
            Co.Close()

        ' Barra is True only when a progress bar existed and was made visible above.
        If Barra = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        Me.Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try

        ''///////////////////////////////////////////////////////

    End Sub

End Class
