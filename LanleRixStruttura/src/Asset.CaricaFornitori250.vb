' Fills the supplier branch of a structure tree from the Fornitori table of the database described
' by the parent node's Tag, filtered by the parent's SIDOrganizzazione. CaricaFornitori250 loads
' every supplier ordered by description, with an optional progress bar, while
' CaricaFornitori250PrimoValore loads only the row whose SIDFornitore equals GUID_SISTEMA. Both
' first sweep away ACCESSO_NEGATO placeholder children, then open a connection and, for each row,
' either rename the existing child with the same SIDFornitore or append a new FORNITORE child
' whose Tag copies server, database, configuration, version and organization from the parent. A
' failed query adds a red ACCESSO_NEGATO child, and a failed connection shows a message box
' instead. Tag is late-bound, so the parent's Tag must expose every property read here, or the
' call fails at run time.
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Data.Sql
Imports System.Windows.Forms.TreeView

Imports LanleRix.Stampa.Funzioni
Imports LanleRix.Stampa.StampaGrafica
Imports LanleRix.Forms

Imports LanleRix.Registry
Imports LanleRix.Dimensionamento
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


#Region "Campi Privati"

#End Region

#Region "Funzioni"

    ''' <summary>
    ''' Full load of the supplier children. The tree is frozen with BeginUpdate and the hourglass
    ''' event is raised before the Try, and the Finally block undoes both on every path, including
    ''' exceptions. Without that, the tree would stay frozen after an error.
    ''' </summary>
    Private Sub CaricaFornitori250(ByRef NodoPadre As TreeNode)

        Dim nodo As New TreeNode
        Dim NodoFornitore As TreeNode
        Dim Ordine As Long

        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        Dim CampoNumeroRecord As Long
        Dim c As Long
        Dim TrovatoNodoTrovato As Boolean

        Dim NodiFornitore As TreeNodeCollection
        Dim ConnessioneDB As SqlConnection
        Dim sSQL As String
        Dim comando As SqlCommand
        Dim rec As SqlDataReader
        Dim erroreSQL As Boolean
        Dim erroreData As Boolean
        Dim erroreMessaggio As String


        Dim SIDFornitore As Guid
        Dim DescrizioneFornitore As String

        Dim sp As New SP(ConnectionTimeOut_internal)

        Dim ConBarraCaricamentoDati As Boolean


        ' Set before the Try, so the parent counts as opened even when the connection or query
        ' later fails.
        NodoPadre.Tag.NodoAperto = True


        RaiseEvent MostraCursoreClessidra()

        Albero.BeginUpdate()
        Try
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Sweeps out placeholders left by an earlier failed load. The next sibling is taken before
        ' Remove, because a detached node no longer has siblings. c is fixed before any removal,
        ' so the loop runs once per original child. For example, with children A, ACCESSO_NEGATO,
        ' B, c is 2: pass 0 handles A, pass 1 removes the placeholder after stepping to B, and
        ' pass 2 handles B without stepping further.
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoFornitore = NodoPadre.FirstNode
            c = NodoPadre.LastNode.Index
            For Ordine = NodoPadre.FirstNode.Index To c
                nodo = NodoFornitore
                If Ordine <> c Then NodoFornitore = NodoFornitore.NextNode
                If nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.ACCESSO_NEGATO Then
                    nodo.Remove()
                End If
            Next

        End If


        ' Open errors are caught and recorded in erroreSQL and erroreMessaggio rather than thrown;
        ' the Else branch at the end reports them.
        ConnessioneDB = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneDB.Open()
        Catch exSql As Exception
            erroreSQL = True
            erroreMessaggio = exSql.Message
        End Try

        If Not erroreSQL Then
            ' The progress bar is optional. When the control is present, a count query with the
            ' same filter as the supplier query sets Maximum, so the bar tracks the rows about to
            ' be read.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ConBarraCaricamentoDati = True
                ProgressBarCaricamentoDati_internal.Visible = True
                sSQL = "Select count(*) as NumeroRecord"
                sSQL = sSQL & " from Fornitori"
                sSQL = sSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                comando = New SqlCommand(sSQL, ConnessioneDB)
                ' The organization id is passed as its string form and compared against the
                ' SIDOrganizzazione column.
                comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    rec = comando.ExecuteReader
                Catch exData As Exception
                    erroreData = True
                    erroreMessaggio = exData.Message
                End Try
                If Not erroreData Then
                    With rec
                        If .HasRows Then
                            .Read()
                            ' count(*) returns an int, so GetInt32 reads it directly. With no row,
                            ' Maximum falls back to 0.
                            CampoNumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = CampoNumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' If the count query fails, erroreData stays True, so the supplier query below
                    ' is skipped and only this red placeholder is shown.
                    nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    nodo.ForeColor = Color.Red
                    nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                    nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                    nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                End If
            Else
                ' Without a progress bar, no count query runs, and erroreData is forced False so
                ' the supplier query always runs.
                ConBarraCaricamentoDati = False
                erroreData = False
            End If
            If Not erroreData Then

                If ConBarraCaricamentoDati Then
                    ' Ordine, used earlier as the sweep index, is reused here as the count of rows
                    ' read.
                    Ordine = 0
                    ProgressBarCaricamentoDati_internal.Value = Ordine
                End If

                sSQL = "Select SIDFornitore, DescrizioneFornitore"
                sSQL = sSQL & " from Fornitori"
                sSQL = sSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                sSQL = sSQL & " order by DescrizioneFornitore"
                comando = New SqlCommand(sSQL, ConnessioneDB)
                comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    rec = comando.ExecuteReader
                Catch exData As Exception
                    erroreData = True
                    erroreMessaggio = exData.Message
                End Try
                If Not erroreData Then
                    With rec
                        If .HasRows Then
                            Do While .Read
                                If ConBarraCaricamentoDati Then
                                    Ordine = Ordine + 1
                                    ' The guard keeps Value within Maximum if more rows arrive
                                    ' than were counted, because a Value above Maximum is rejected
                                    ' by ProgressBar. For example, with Maximum 10 the eleventh
                                    ' row leaves Value at 10.
                                    If Ordine <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = Ordine
                                End If
                                SIDFornitore = .GetGuid(0)
                                DescrizioneFornitore = Trim(.GetString(1))

                                ' The system supplier row is shown with the localized "undefined
                                ' supplier" label instead of its stored description.
                                If SIDFornitore = GUID_SISTEMA Then DescrizioneFornitore = My.Resources.Fornitore_non_definito
                                NodoFornitore = NodoPadre.FirstNode
                                TrovatoNodoTrovato = False
                                ' With no children there is nothing to match, so the node is added
                                ' straight away.
                                If NodoPadre.FirstNode Is Nothing Then
                                    nodo = NodoPadre.Nodes.Add(DescrizioneFornitore)
                                    nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.FORNITORE)
                                    nodo.Tag.NomeServer = NomeServer
                                    nodo.Tag.NomeDataBase = NomeDatabase
                                    nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    nodo.Tag.VersioneDataBase = VersioneDataBase
                                    nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    nodo.Tag.SIDFornitore = SIDFornitore
                                    nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                    nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                Else
                                    ' Linear scan of every child, comparing ids as strings, with
                                    ' no early exit. If two children carried the same id, both
                                    ' would be renamed and nodo would end on the last one. Each
                                    ' row costs one pass over the children, so a full load grows
                                    ' quadratically with the supplier count.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        If NodoFornitore.Tag.SIDFornitore.ToString = SIDFornitore.ToString Then
                                            'Trovato
                                            TrovatoNodoTrovato = True
                                            nodo = NodoFornitore
                                            nodo.Text = DescrizioneFornitore
                                        End If
                                        NodoFornitore = NodoFornitore.NextNode
                                    Next
                                    ' New suppliers are appended after the existing children.
                                    ' Existing children keep their positions even when renamed, so
                                    ' only a freshly filled branch follows the query's description
                                    ' order.
                                    If Not TrovatoNodoTrovato Then
                                        nodo = NodoPadre.Nodes.Add(DescrizioneFornitore)
                                        nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.FORNITORE)
                                        nodo.Tag.NomeServer = NomeServer
                                        nodo.Tag.NomeDataBase = NomeDatabase
                                        nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        nodo.Tag.VersioneDataBase = VersioneDataBase
                                        nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        nodo.Tag.SIDFornitore = SIDFornitore
                                        nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                        nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                    End If
                                End If
                            Loop
                        End If
                        ' The reader is closed here so that the connection closed in Finally has
                        ' no open reader on it.
                        .Close()
                    End With
                Else

                    ' Query failure: the red placeholder marks the branch, and the sweep at the
                    ' top of the next load removes it.
                    nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    nodo.ForeColor = Color.Red
                    nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                    nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                    nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                End If


            End If

        Else
            ' Connection failure shows only the message box and adds no placeholder.
            ' ConBarraCaricamentoDati is still False, so the progress bar is left untouched.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & erroreMessaggio, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' The connection is closed whether or not it opened.
        If Not ConnessioneDB Is Nothing Then ConnessioneDB.Close()

        ' The bar is hidden only when this call showed it.
        If ConBarraCaricamentoDati Then ProgressBarCaricamentoDati_internal.Visible = False
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

    ''' <summary>
    ''' Lighter variant that loads only the GUID_SISTEMA supplier. It does not mark the parent as
    ''' opened, raise cursor events, freeze the tree or use the progress bar. Other existing
    ''' children stay as they are, apart from the placeholder sweep.
    ''' </summary>
    Private Sub CaricaFornitori250PrimoValore(ByRef NodoPadre As TreeNode)

        Dim nodo As New TreeNode
        Dim NodoFornitore As TreeNode
        Dim Ordine As Long


        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        Dim c As Long
        Dim TrovatoNodoTrovato As Boolean

        Dim NodiFornitore As TreeNodeCollection
        Dim ConnessioneDB As SqlConnection
        Dim sSQL As String
        Dim comando As SqlCommand
        Dim rec As SqlDataReader
        Dim erroreSQL As Boolean
        Dim erroreData As Boolean
        Dim erroreMessaggio As String


        Dim SIDFornitore As Guid
        Dim DescrizioneFornitore As String

        Dim sp As New SP(ConnectionTimeOut_internal)
        ' These Tag reads are outside any Try, so a Tag missing these properties raises an
        ' exception straight to the caller.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Same placeholder sweep as in the full load: the next sibling is taken before Remove, and
        ' c is fixed before any child is removed.
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoFornitore = NodoPadre.FirstNode
            c = NodoPadre.LastNode.Index
            For Ordine = NodoPadre.FirstNode.Index To c
                nodo = NodoFornitore
                If Ordine <> c Then NodoFornitore = NodoFornitore.NextNode
                If nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.ACCESSO_NEGATO Then
                    nodo.Remove()
                End If
            Next

        End If

        ConnessioneDB = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneDB.Open()
        Catch exSql As Exception
            erroreSQL = True
            erroreMessaggio = exSql.Message
        End Try

        If Not erroreSQL Then
            Try
            sSQL = "Select SIDFornitore, DescrizioneFornitore"
            sSQL = sSQL & " from Fornitori"
            sSQL = sSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The system GUID is written into the SQL text as a quoted literal, while the
            ' organization id goes through a parameter.
            sSQL = sSQL & "   and SIDFornitore = '" & GUID_SISTEMA.ToString & "'"
            comando = New SqlCommand(sSQL, ConnessioneDB)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Try
                rec = comando.ExecuteReader
            Catch exData As Exception
                erroreData = True
                erroreMessaggio = exData.Message
            End Try
            If Not erroreData Then
                With rec
                    ' At most one row is read. Any further rows matching the filter are ignored.
                    If .HasRows Then
                        .Read()
                        SIDFornitore = .GetGuid(0)
                        DescrizioneFornitore = Trim(.GetString(1))

                        ' The condition always holds here because of the query filter, so the row
                        ' is always shown with the localized "undefined supplier" label.
                        If SIDFornitore = GUID_SISTEMA Then DescrizioneFornitore = My.Resources.Fornitore_non_definito
                        NodoFornitore = NodoPadre.FirstNode
                        TrovatoNodoTrovato = False
                        If NodoPadre.FirstNode Is Nothing Then
                            nodo = NodoPadre.Nodes.Add(DescrizioneFornitore)
                            nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.FORNITORE)
                            nodo.Tag.NomeServer = NomeServer
                            nodo.Tag.NomeDataBase = NomeDatabase
                            nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            nodo.Tag.VersioneDataBase = VersioneDataBase
                            nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            nodo.Tag.SIDFornitore = SIDFornitore
                            nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                            nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                        Else
                            ' Same full scan as in the full load. Ordine is reused as the loop
                            ' index, and a child whose SIDFornitore matches is renamed in place.
                            For Ordine = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                If NodoFornitore.Tag.SIDFornitore.ToString = SIDFornitore.ToString Then
                                    'Trovato
                                    TrovatoNodoTrovato = True
                                    nodo = NodoFornitore
                                    nodo.Text = DescrizioneFornitore
                                End If
                                NodoFornitore = NodoFornitore.NextNode
                            Next
                            If Not TrovatoNodoTrovato Then
                                nodo = NodoPadre.Nodes.Add(DescrizioneFornitore)
                                nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.FORNITORE)
                                nodo.Tag.NomeServer = NomeServer
                                nodo.Tag.NomeDataBase = NomeDatabase
                                nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                nodo.Tag.VersioneDataBase = VersioneDataBase
                                nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                nodo.Tag.SIDFornitore = SIDFornitore
                                nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                            End If
                        End If
                    End If
                    .Close()
                End With
            Else
                nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                nodo.ForeColor = Color.Red
                nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
            End If
            Finally
            ' This Finally covers only the path where the connection opened; a failed Open never
            ' reaches it and goes to the message box instead.
            ConnessioneDB.Close()
            End Try
        Else
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & erroreMessaggio, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

#End Region

End Class
