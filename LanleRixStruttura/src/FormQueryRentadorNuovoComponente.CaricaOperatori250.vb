' Builds the operator level of a tree from the GruppiSupportoOperatori table, using the server,
' database and keys held in the parent node's Tag. CaricaOperatori250 clears the parent's children
' and can run a count query first to size the progress bar. It then adds one Person node per
' operator, ordered by description, inside a wait cursor and BeginUpdate/EndUpdate that its
' Finally block restores. CaricaOperatori350PrimoValore also filters by two support-group types
' and keeps the existing children. It adds or relabels only the first matching operator,
' identified by NT SID. In both methods a failed query adds a red FakeNode labelled
' ACCESSO_NEGATO, and a failed connection shows a message box.
Imports System.Windows.Forms
Imports System.Data.Sql
Imports System.Drawing
Imports LanleRix.ImageControls
Imports LanleRix.Forms
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.DBM

Partial Public Class FormQueryRentadorNuovoComponente
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Rebuilds the operator children of NodoPadre for its organization and support group. The
    ''' parent's Tag is read late-bound and must expose NodoAperto, NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, SIDOrganizzazione and SIDGruppoSupporto, or a MissingMemberException
    ''' is raised at run time.
    ''' </summary>
    Private Sub CaricaOperatori250(ByRef NodoPadre As TreeNode)


        ' NuovoNodo is used first as the node being removed, then as the node added or relabelled
        ' for each row, so the New instances declared here are replaced before they are read.
        Dim NuovoNodo As New TreeNode
        Dim UltimoNodoContrattiInteri As New TreeNode
        Dim NodoTmp As New TreeNode
        Dim StringaSQL As String


        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As Integer


        ' i counts the removal loop and later the rows read for the progress bar; j holds the last
        ' child index during removal and is then the counter of the duplicate search.
        Dim i As Long
        Dim j As Long
        Dim ControllaNodo As Boolean


        Dim NodoTemp As TreeNode


        Dim OggettoConnessioneRemota As New SP(ConnectionTimeOut_internal)


        ' The flag is set before anything is read, so the parent counts as opened even when the
        ' connection or a query fails.
        NodoPadre.Tag.NodoAperto = True


        ' EndUpdate and the default cursor are restored in the Finally block further down.
        Albero.Cursor = Cursors.WaitCursor
        Albero.BeginUpdate()

        ' Copied once so that every Person node added below carries the same server and database
        ' as its parent.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix


        'Rimuovo i figli preesistenti.
        If Not NodoPadre.FirstNode Is Nothing Then
            ' The next sibling is captured before Remove because a detached node no longer leads
            ' to the rest of the list. Example: children at indexes 0 to 2 give j = 2. On i = 0
            ' and 1 NodoTemp advances before removal, and on i = 2 it stays on the last node. The
            ' count is fixed from the original indexes, so all three go even though the indexes
            ' shift as nodes leave.
            NodoTemp = NodoPadre.FirstNode
            j = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To j
                NuovoNodo = NodoTemp
                If i <> j Then
                    NodoTemp = NodoTemp.NextNode
                End If
                NuovoNodo.Remove()
            Next
        End If

        ' The connection is created before the Try so the Finally can always close it; closing a
        ' connection that never opened does nothing.
        Dim SocDB As New SqlConnection(OggettoConnessioneRemota.StringaConnessione(NomeServer, NomeDataBase))
        Dim DBCmd As SqlCommand
        Dim DRd As SqlDataReader
        Dim SIDOperatore As System.Guid
        Dim DescrizioneOperatore As String
        Dim LoginOperatore As String
        Dim NumeroRecord As Long
        Dim Errore As Boolean
        Dim Errore2 As Boolean
        Dim MsgBoxStr As String
        Dim LeggiProgressBar As Boolean

        Try
        Errore = False
        ' An Open failure is caught on its own and recorded in Errore and MsgBoxStr, so the method
        ' skips both queries and shows the message box instead.
        Try
            SocDB.Open()
        Catch ex As Exception
            Errore = True
            MsgBoxStr = ex.Message
        End Try

        If Errore = False Then

            ' The progress bar is optional. When it exists, a count query with the same filter as
            ' the list query runs first, so Maximum matches the number of rows read later.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                LeggiProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True

                StringaSQL = "Select count(*) as NumeroRecord"
                StringaSQL = StringaSQL & " from GruppiSupportoOperatori"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDGruppoSupporto = @SIDGruppoSupporto"

                DBCmd = New SqlCommand(StringaSQL, SocDB)
                ' The organization and support-group keys from the parent tag are passed as GUID
                ' text. The identical values are used again in the list query so the count and the
                ' list agree.
                DBCmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                DBCmd.Parameters.AddWithValue("@SIDGruppoSupporto", NodoPadre.Tag.SIDGruppoSupporto.ToString)

                ' A failing count query sets Errore2, which adds the access-denied node below and
                ' also skips the list query.
                Try
                    DRd = DBCmd.ExecuteReader
                Catch ex As Exception
                    Errore2 = True
                    MsgBoxStr = ex.Message
                End Try

                If Errore2 = False Then


                    ' count(*) gives one row, read as Int32 into Maximum; if no row comes back,
                    ' Maximum is set to 0.
                    With DRd
                        If .HasRows Then
                            .Read()
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed here because the list query below runs on the
                        ' same connection, and a SqlConnection allows only one open reader by
                        ' default.
                        .Close()
                    End With


                Else

                    'Si è verificato un errore
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                    NuovoNodo.ForeColor = Color.Red
                    ' The placeholder is tagged FakeNode rather than Person and gets none of the
                    ' server, database or key values that operator nodes carry.
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.FakeNode)
                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)

                End If

            Else
                ' Without a progress bar nothing is counted, and Errore2 is reset so the list
                ' query still runs.
                LeggiProgressBar = False
                Errore2 = False
            End If

            If Errore2 = False Then
                If LeggiProgressBar = True Then
                    ' i is reused from the removal loop and restarts at 0, now counting rows read.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If

                ' suser_sname turns the stored NT SID into a login name and yields NULL when it
                ' cannot be resolved. The Try around GetString(2) then supplies "---\---".
                StringaSQL = "Select SIDOperatore, DescrizioneOperatore, suser_sname(SIDOperatoreNT) as LoginOperatore"
                StringaSQL = StringaSQL & " from GruppiSupportoOperatori"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDGruppoSupporto = @SIDGruppoSupporto"
                StringaSQL = StringaSQL & " order by DescrizioneOperatore"

                DBCmd = New SqlCommand(StringaSQL, SocDB)
                DBCmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                DBCmd.Parameters.AddWithValue("@SIDGruppoSupporto", NodoPadre.Tag.SIDGruppoSupporto.ToString)

                Try
                    DRd = DBCmd.ExecuteReader
                Catch ex As Exception
                    Errore2 = True
                    MsgBoxStr = ex.Message
                End Try

                If Errore2 = False Then


                    With DRd
                        If .HasRows Then
                            While .Read

                                ' The value is capped at Maximum because rows can change between
                                ' the two queries. For example, with Maximum 3, a fourth row
                                ' leaves the bar at 3 instead of making ProgressBar throw
                                ' ArgumentOutOfRangeException.
                                If LeggiProgressBar = True Then
                                    i = i + 1
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = i
                                    End If
                                End If

                                ' GetGuid and GetString(1) throw on a NULL column; only the login
                                ' column has a fallback.
                                SIDOperatore = .GetGuid(0)
                                DescrizioneOperatore = Trim(.GetString(1))

                                Try
                                    LoginOperatore = Trim(.GetString(2))
                                Catch ex As Exception
                                    LoginOperatore = "---\---"
                                End Try

                                ' The old children were removed above, so the search only meets
                                ' nodes added earlier in this loop. A SIDOperatore returned twice
                                ' relabels its existing node instead of adding a second one.
                                NodoTemp = NodoPadre.FirstNode

                                ControllaNodo = False

                                ' With no children yet, the first operator is added directly and
                                ' the search is skipped.
                                If NodoPadre.FirstNode Is Nothing Then

                                    NuovoNodo = NodoPadre.Nodes.Add(DescrizioneOperatore & " (" & LoginOperatore & ")")
                                    ' Each Person tag gets the parent's server, database,
                                    ' organization and support group plus its own operator key, so
                                    ' the node carries every value needed to identify it.
                                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Person)
                                    NuovoNodo.Tag.NomeServer = NomeServer
                                    NuovoNodo.Tag.NomeDataBase = NomeDataBase
                                    NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NuovoNodo.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                    NuovoNodo.Tag.SIDOperatore = SIDOperatore
                                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)

                                Else

                                    ' Keys are compared as strings, and the loop does not stop at
                                    ' a match, so every child is visited. NodoTemp becomes Nothing
                                    ' exactly when the index range ends.
                                    For j = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoTemp.Tag.SIDOperatore.ToString = SIDOperatore.ToString Then
                                            ControllaNodo = True
                                            NuovoNodo = NodoTemp
                                            NuovoNodo.Text = DescrizioneOperatore & " (" & LoginOperatore & ")"
                                        End If
                                        NodoTemp = NodoTemp.NextNode
                                    Next


                                    ' Only an operator with no matching child gets a node, built
                                    ' the same way as in the first-child case above.
                                    If ControllaNodo = False Then
                                        NuovoNodo = NodoPadre.Nodes.Add(DescrizioneOperatore & " (" & LoginOperatore & ")")
                                        NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Person)
                                        NuovoNodo.Tag.NomeServer = NomeServer
                                        NuovoNodo.Tag.NomeDataBase = NomeDataBase
                                        NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NuovoNodo.Tag.SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto
                                        NuovoNodo.Tag.SIDOperatore = SIDOperatore
                                        NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                        NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                    End If

                                End If

                            End While
                        End If
                        .Close()
                    End With


                Else

                    'Si è verificato un errore
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                    NuovoNodo.ForeColor = Color.Red
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.FakeNode)
                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)

                End If

            End If


        Else
            ' Only a failed Open reaches this message; query failures appear as red nodes in the
            ' tree.
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MsgBoxStr, MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
        End If

        Finally
        ' This runs on every path, including exceptions from late-bound tag access or reader calls
        ' inside the Try. The progress bar is hidden only if this call made it visible.
        If SocDB IsNot Nothing Then SocDB.Close()

        If LeggiProgressBar = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        Albero.EndUpdate()
        Albero.Cursor = Cursors.Default
        End Try


    End Sub



    ''' <summary>
    ''' Adds or relabels one operator under NodoPadre: the first row, by description, that matches
    ''' the tag's organization, both support-group types and support group. Unlike
    ''' CaricaOperatori250, it keeps the existing children and leaves the cursor, repainting and
    ''' progress bar alone. It identifies operators by the BinaryToSQLString form of their NT SID
    ''' rather than by SIDOperatore, and it reads the tag members into typed Guid locals first.
    ''' </summary>
    Private Sub CaricaOperatori350PrimoValore(ByRef NodoPadre As TreeNode)


        Dim NuovoNodo As New TreeNode
        Dim UltimoNodoContrattiInteri As New TreeNode
        Dim NodoTmp As New TreeNode
        Dim StringaSQL As String


        Dim NomeServer As String
        Dim NomeDataBase As String
        ' These GUID_NULLO starting values are all overwritten from the tag before the query uses
        ' them.
        Dim SIDGruppoSupporto As Guid = FunzioniRentador.GUID_NULLO
        Dim SIDOrganizzazione As Guid = FunzioniRentador.GUID_NULLO
        Dim SIDTipoGruppoSupporto1 As Guid = FunzioniRentador.GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = FunzioniRentador.GUID_NULLO
        Dim SIDOperatoreNT As Byte()

        Dim J As Integer
        Dim ControllaNodo As Boolean

        Dim NodoTemp As TreeNode

        Dim SocDB As SqlConnection
        Dim DBCmd As SqlCommand
        Dim DRd As SqlDataReader

        Dim MsgBoxStr As String = ""
        Dim DescrizioneOperatore As String = ""
        Dim LoginOperatore As String = ""


        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        SIDTipoGruppoSupporto1 = CType(NodoPadre.Tag.SIDTipoGruppoSupporto1, System.Guid)

        SIDTipoGruppoSupporto2 = CType(NodoPadre.Tag.SIDTipoGruppoSupporto2, System.Guid)

        SIDGruppoSupporto = CType(NodoPadre.Tag.SIDGruppoSupporto, System.Guid)

        Dim OggettoConnessioneRemota As New SP(ConnectionTimeOut_internal)

        ' The connection is created outside any Try. The Try/Finally that closes it only begins
        ' after Open has succeeded.
        SocDB = New SqlConnection(OggettoConnessioneRemota.StringaConnessione(NomeServer, NomeDataBase))




        Dim Errore As Boolean

        Errore = False
        Try
            SocDB.Open()
        Catch ex As Exception
            Errore = True
            MsgBoxStr = ex.Message
        End Try
        If Errore = False Then
            Try


            ' SIDOperatoreNT itself is selected, not SIDOperatore, because nodes in this method
            ' are matched on the NT SID.
            StringaSQL = "Select SIDOperatoreNT, DescrizioneOperatore, suser_sname(SIDOperatoreNT) as LoginOperatore"
            StringaSQL = StringaSQL & " from GruppiSupportoOperatori"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
            StringaSQL = StringaSQL & "   and SIDGruppoSupporto = @SIDGruppoSupporto"
            StringaSQL = StringaSQL & " order by DescrizioneOperatore"

            DBCmd = New SqlCommand(StringaSQL, SocDB)
            DBCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            DBCmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1.ToString)
            DBCmd.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2.ToString)
            DBCmd.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto.ToString)

            ' Errore is reused: a failing ExecuteReader sets it again and sends control to the
            ' access-denied node instead of the row handling.
            Try
                DRd = DBCmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                MsgBoxStr = ex.Message
            End Try

            If Errore = False Then

                With DRd
                    ' Only the first row is read. With no rows, nothing is added and the existing
                    ' children stay as they were.
                    If .HasRows Then
                        .Read()
                        SIDOperatoreNT = .GetValue(0)
                        DescrizioneOperatore = Trim(.GetString(1))

                        Try
                            LoginOperatore = Trim(.GetString(2))
                        Catch ex As Exception
                            LoginOperatore = "---\---"
                        End Try

                        ' Children are matched by comparing the BinaryToSQLString text of this SID
                        ' with each child's StringaSIDOperatoreNT. A match only refreshes that
                        ' child's label with the current description and login.
                        NodoTemp = NodoPadre.FirstNode

                        ControllaNodo = False

                        If NodoPadre.FirstNode Is Nothing Then

                            NuovoNodo = NodoPadre.Nodes.Add(DescrizioneOperatore & " (" & LoginOperatore & ")")
                            NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Person)
                            NuovoNodo.Tag.NomeServer = NomeServer
                            NuovoNodo.Tag.NomeDataBase = NomeDataBase
                            NuovoNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            NuovoNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            NuovoNodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                            ' The stored string is what later searches compare against, so the add
                            ' paths and the search must apply the same BinaryToSQLString
                            ' conversion.
                            NuovoNodo.Tag.StringaSIDOperatoreNT = CType(FunzioniRentador.BinaryToSQLString(SIDOperatoreNT), String)
                            NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                            NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)

                        Else

                            ' Every child's tag is read late-bound for StringaSIDOperatoreNT, and
                            ' the loop visits all children without stopping at the first match.
                            For J = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoTemp.Tag.StringaSIDOperatoreNT = CType(FunzioniRentador.BinaryToSQLString(SIDOperatoreNT), String) Then
                                    ControllaNodo = True
                                    NuovoNodo = NodoTemp
                                    NuovoNodo.Text = DescrizioneOperatore & " (" & LoginOperatore & ")"
                                End If
                                NodoTemp = NodoTemp.NextNode
                            Next

                            If ControllaNodo = False Then
                                NuovoNodo = NodoPadre.Nodes.Add(DescrizioneOperatore & " (" & LoginOperatore & ")")
                                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Person)
                                NuovoNodo.Tag.NomeServer = NomeServer
                                NuovoNodo.Tag.NomeDataBase = NomeDataBase
                                NuovoNodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NuovoNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                NuovoNodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                NuovoNodo.Tag.StringaSIDOperatoreNT = CType(FunzioniRentador.BinaryToSQLString(SIDOperatoreNT), String)
                                NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                            End If


                        End If
                    End If

                End With

            Else


                'Si è verificato un errore
                NuovoNodo = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                NuovoNodo.ForeColor = Color.Red
                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.FakeNode)
                NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)


            End If
            Finally
            ' Runs whether or not the row handling threw; the reader opened above has no separate
            ' Close in this method.
            SocDB.Close()
            End Try


        Else
            ' Reached only when Open failed; a failed query is reported through the red node
            ' instead.
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MsgBoxStr, MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
        End If

    End Sub


End Class
