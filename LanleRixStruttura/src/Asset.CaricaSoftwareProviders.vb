' Fills a tree node with child nodes for the software providers read from the
' HardwareSoftwareProviders table of the server and database named in the parent node's Tag. Both
' routines first drop placeholder children tagged NULLO and open a connection built from the
' parent's server and database names. They then merge query rows into the existing children by a
' case-insensitive match on the provider code: matches are relabelled and the other rows become
' new nodes. CaricaSoftwareProvidersPrimoValore handles only the first row in provider order.
' CaricaSoftwareProviders handles every row, drives an optional progress bar from a preliminary
' count, and brackets the work with tree BeginUpdate/EndUpdate and cursor events.
Option Explicit On
Option Infer Off

Imports LanleRix.Forms
Imports LanleRix.IconeHardware
Imports LanleRix.LanleRix
Imports LanleRix.ModuliComuni
Imports LanleRix.LogicaApplicativa
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " CLASSI "

#End Region

#Region " METODI PROPRIETA' "

    ''' <summary>
    ''' Loads just one provider, the first by SoftwareProvider order, under NodoPadre. It merges
    ''' that provider with any existing child of the same code, or adds it. The tree update and
    ''' cursor are left to the caller, unlike in CaricaSoftwareProviders.
    ''' </summary>
    Private Sub CaricaSoftwareProvidersPrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        Dim Nodo As New System.Windows.Forms.TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBaseConfigurazioneLanleRix As System.Version
        Dim i As Long
        Dim UltimoIndice As Long
        Dim NodoTemp As System.Windows.Forms.TreeNode

        Dim MiaConnessione As System.Data.SqlClient.SqlConnection
        Dim MiaCommand As System.Data.SqlClient.SqlCommand
        Dim MioDataReader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim QueryString As String

        Dim SoftwareProvider As String
        Dim DescrizioneSoftwareProvider As String
        Dim TipoIcona As Integer

        ' Built with the control's connection timeout and used here only to build the connection
        ' string from the server and database names.
        Dim MioStoredProcedures As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' NodoPadre.Tag is read late-bound and must carry NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix and VersioneDataBase; a missing member fails at run time, not at
        ' compile time.
        NomeServer = CType(NodoPadre.Tag.NomeServer, String)
        NomeDataBase = CType(NodoPadre.Tag.NomeDataBase, String)

        ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
        VersioneDataBaseConfigurazioneLanleRix = CType(NodoPadre.Tag.VersioneDataBase, System.Version)

        ' Placeholder children tagged NULLO are removed before any real node is added. When the
        ' placeholder was the only child, FirstNode becomes Nothing and the add-to-empty branch
        ' below runs.
        If Not NodoPadre.FirstNode Is Nothing Then

            ' cancello il Nodo fittizio
            NodoTemp = NodoPadre.FirstNode
            ' The loop walks siblings by pointer and uses the index range only to count
            ' iterations. Because NodoTemp is moved to the next sibling before Nodo is removed, a
            ' removal never loses the walk position.
            UltimoIndice = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To UltimoIndice
                Nodo = NodoTemp

                ' On the last child there is no next sibling, so the pointer is left where it is.
                If Not i = UltimoIndice Then
                    NodoTemp = NodoTemp.NextNode
                End If

                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.NULLO Then
                    Nodo.Remove()
                End If
            Next i
        End If

        ' Connessione al Database
        MiaConnessione = New System.Data.SqlClient.SqlConnection(MioStoredProcedures.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' An open failure is caught and turned into Errore so that the message box below
            ' reports it, instead of it propagating out of the method.
            MiaConnessione.Open()

        Catch MyEx As System.Exception

            Errore = True
            MessaggioErrore = MyEx.Message

        End Try

        ' Connessione avvenuta
        If Errore = False Then
            ' This Try exists only so that the Finally closes the connection on every query path
            ' once Open has succeeded.
            Try

            ' Sorting by SoftwareProvider makes the single row read below the provider with the
            ' lowest code.
            QueryString = "Select SoftwareProvider, DescrizioneSoftwareProvider"
            QueryString = QueryString & " from HardwareSoftwareProviders"
            QueryString = QueryString & " order by SoftwareProvider"

            ' creo la Command
            MiaCommand = New System.Data.SqlClient.SqlCommand(QueryString, MiaConnessione)

            ' eseguo la Query
            Try
                MioDataReader = MiaCommand.ExecuteReader

            Catch MyEx As System.Exception

                Errore = True
                MessaggioErrore = MyEx.Message
            End Try

            If Errore = False Then

                With MioDataReader
                    ' Test if DataReader contains Rows
                    If .HasRows Then

                        ' Only the first row is consumed. Any further rows are discarded when the
                        ' reader is closed.
                        .Read()

                        SoftwareProvider = Trim(.GetString(0))
                        DescrizioneSoftwareProvider = Trim(.GetString(1))

                        ' The returned code is used directly as the node's ImageIndex and
                        ' SelectedImageIndex.
                        TipoIcona = Me.Icone_internal.CodiceIconaDinamicaSoftwareProvider(NomeServer, NomeDataBase, SoftwareProvider)

                        'se l'albero e' vuoto
                        NodoTemp = NodoPadre.FirstNode

                        Dim IconaSelezionata As Boolean
                        IconaSelezionata = False

                        ' With no children left after placeholder removal, there is nothing to
                        ' match against, so the node is added directly.
                        If NodoPadre.FirstNode Is Nothing Then
                            If Not Trim(DescrizioneSoftwareProvider) = "" Then
                                ' The label is the code in brackets plus the description when the
                                ' description is not blank. For example, code ABC with description
                                ' Acme gives "(ABC) - Acme", and a blank description gives
                                ' "(ABC)".
                                Nodo = NodoPadre.Nodes.Add("(" & SoftwareProvider & ")" & " - " & DescrizioneSoftwareProvider)
                            Else
                                Nodo = NodoPadre.Nodes.Add("(" & SoftwareProvider & ")")
                            End If

                            ' The new node's Tag repeats the parent's server, database,
                            ' configuration and version, so it carries the same connection context
                            ' as its parent.
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SOFTWARE_PROVIDER)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBaseConfigurazioneLanleRix

                            Nodo.Tag.SoftwareProvider = SoftwareProvider
                            Nodo.Tag.TipoIcona = TipoIcona

                            Nodo.ImageIndex = TipoIcona
                            Nodo.SelectedImageIndex = TipoIcona

                        Else
                            ' The loop counter is not used inside the loop. NodoTemp steps through
                            ' the siblings and ends as Nothing after the last one.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' The comparison ignores case, so an existing "abc" node matches
                                ' row "ABC". Every matching child is relabelled and re-iconed.
                                ' Tag.SoftwareProvider and Tag.TipoIcona keep their old values.
                                If UCase(NodoTemp.Tag.SoftwareProvider) = UCase(SoftwareProvider) Then
                                    IconaSelezionata = True
                                    Nodo = NodoTemp
                                    If Not Trim(DescrizioneSoftwareProvider) = "" Then
                                        Nodo.Text = "(" & SoftwareProvider & ")" & " - " & DescrizioneSoftwareProvider
                                    Else
                                        Nodo.Text = "(" & SoftwareProvider & ")"
                                    End If

                                    Nodo.ImageIndex = TipoIcona
                                    Nodo.SelectedImageIndex = TipoIcona
                                End If

                                NodoTemp = NodoTemp.NextNode
                            Next i

                            ' A node is added only when no existing child matched the provider
                            ' code.
                            If IconaSelezionata = False Then
                                If Not Trim(DescrizioneSoftwareProvider) = "" Then
                                    Nodo = NodoPadre.Nodes.Add("(" & SoftwareProvider & ")" & " - " & DescrizioneSoftwareProvider)
                                Else
                                    Nodo = NodoPadre.Nodes.Add("(" & SoftwareProvider & ")")
                                End If
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SOFTWARE_PROVIDER)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBaseConfigurazioneLanleRix

                                Nodo.Tag.SoftwareProvider = SoftwareProvider
                                Nodo.Tag.TipoIcona = TipoIcona

                                Nodo.ImageIndex = TipoIcona
                                Nodo.SelectedImageIndex = TipoIcona

                            End If

                        End If

                    End If

                    ' Closing the reader frees the connection before the Finally closes it.
                    .Close()

                End With

            Else

                ' The access-denied node is tagged NULLO, so the placeholder sweep at the start of
                ' the next load removes it.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                Nodo.ForeColor = System.Drawing.Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NULLO)

                ' The icon comes from a key lookup in the dynamic image list. IndexOfKey gives -1
                ' when the key is absent.
                Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ICONA_SOFTWARE_VIETATO)
                Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ICONA_SOFTWARE_VIETATO)

            End If

            Finally
            MiaConnessione.Close()
            End Try

        Else
            ' Connection failures add no node. Since the placeholders were already removed, the
            ' parent can be left with no children.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Loads every provider under NodoPadre, merging rows into existing children by code. It marks
    ''' the parent as opened and shows an hourglass cursor while loading. Tree painting is suspended
    ''' for the whole load, and every exit path restores painting, the cursor and the progress bar.
    ''' </summary>
    Private Sub CaricaSoftwareProviders(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        Dim Nodo As New System.Windows.Forms.TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBaseConfigurazioneLanleRix As System.Version
        Dim i As Long
        Dim UltimoIndice As Long
        Dim NodoTemp As System.Windows.Forms.TreeNode

        Dim MiaConnessione As System.Data.SqlClient.SqlConnection
        Dim MiaCommand As System.Data.SqlClient.SqlCommand
        Dim MioDataReader As System.Data.SqlClient.SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim QueryString As String

        Dim SoftwareProvider As String
        Dim DescrizioneSoftwareProvider As String
        Dim TipoIcona As Integer

        Dim NumeroRecord As Long

        Dim ProgressBarCaricamentoDatiPresente As Boolean

        Dim MioStoredProcedures As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The parent is flagged as opened and the hourglass event is raised before any loading.
        ' MostraCursoreDefault in the Finally is its matching event on every exit path.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()

        ' Painting is suspended for the whole load. EndUpdate in the Finally keeps the tree from
        ' staying frozen if an exception escapes.
        Albero.BeginUpdate()
        Try

        NomeServer = CType(NodoPadre.Tag.NomeServer, String)
        NomeDataBase = CType(NodoPadre.Tag.NomeDataBase, String)

        ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
        VersioneDataBaseConfigurazioneLanleRix = CType(NodoPadre.Tag.VersioneDataBase, System.Version)

        ' Same placeholder sweep as in the single-value loader: the next sibling is taken before
        ' each NULLO child is removed.
        If Not NodoPadre.FirstNode Is Nothing Then

            ' cancello il Nodo fittizio
            NodoTemp = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To UltimoIndice
                Nodo = NodoTemp

                If Not i = UltimoIndice Then
                    NodoTemp = NodoTemp.NextNode
                End If

                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.NULLO Then
                    Nodo.Remove()
                End If
            Next i
        End If

        ' Connessione al Database
        MiaConnessione = New System.Data.SqlClient.SqlConnection(MioStoredProcedures.StringaConnessione(NomeServer, NomeDataBase))

        Try
            MiaConnessione.Open()

        Catch MyEx As System.Exception

            Errore = True
            MessaggioErrore = MyEx.Message

        End Try

        ' Connessione avvenuta
        If Errore = False Then

            ' The progress bar is optional. When it is absent, the count query is skipped
            ' entirely.
            If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then

                ProgressBarCaricamentoDatiPresente = True
                ProgressBarCaricamentoDati_internal.Visible = True

                ' A row count is taken first so that the bar's Maximum matches the number of rows
                ' the main query is expected to return.
                QueryString = "Select count(*) as NumeroRecord"
                QueryString = QueryString & " from HardwareSoftwareProviders"

                ' creo la Command
                MiaCommand = New System.Data.SqlClient.SqlCommand(QueryString, MiaConnessione)

                ' eseguo la Query
                Try
                    MioDataReader = MiaCommand.ExecuteReader

                Catch MyEx As System.Exception

                    Errore = True
                    MessaggioErrore = MyEx.Message
                End Try

                If Errore = False Then

                    With MioDataReader
                        ' Test if DataReader contains Rows
                        If .HasRows Then

                            .Read()
                            ' count(*) returns an int column, so GetInt32 reads it directly.
                            NumeroRecord = .GetInt32(0)

                            ProgressBarCaricamentoDati_internal.Maximum = CInt(NumeroRecord)
                        Else

                            ' Maximum becomes 0 only if the count query returns no row at all.
                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        .Close()

                    End With

                Else

                    ' A failed count leaves Errore set, so the main query below is skipped and
                    ' only this one access-denied node is added.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                    Nodo.ForeColor = System.Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NULLO)

                    Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ICONA_SOFTWARE_VIETATO)
                    Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ICONA_SOFTWARE_VIETATO)

                End If

            Else

                ' Resetting Errore here keeps the main query running when there is no progress
                ' bar.
                ProgressBarCaricamentoDatiPresente = False
                Errore = False

            End If

            If Errore = False Then

                If ProgressBarCaricamentoDatiPresente = True Then
                    ' i is reused here as the row counter for the progress bar and must not be
                    ' touched by the inner child loop.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = CInt(i)
                End If

                QueryString = "Select SoftwareProvider, DescrizioneSoftwareProvider"
                QueryString = QueryString & " from HardwareSoftwareProviders"
                QueryString = QueryString & " order by SoftwareProvider"

                ' creo la Command
                MiaCommand = New System.Data.SqlClient.SqlCommand(QueryString, MiaConnessione)

                ' eseguo la Query
                Try
                    MioDataReader = MiaCommand.ExecuteReader

                Catch MyEx As System.Exception

                    Errore = True
                    MessaggioErrore = MyEx.Message
                End Try

                If Errore = False Then

                    With MioDataReader
                        ' Test if DataReader contains Rows
                        If .HasRows Then

                            ' Unlike the single-value loader, every row is processed. Nodes added
                            ' for earlier rows are already children when later rows are matched.
                            Do While .Read

                                If ProgressBarCaricamentoDatiPresente = True Then
                                    i += 1
                                    ' The guard keeps Value within Maximum, which ProgressBar
                                    ' requires, when more rows arrive than were counted. For
                                    ' example, with a count of 3 and 4 rows read, the fourth row
                                    ' leaves Value at 3.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = CInt(i)
                                    End If
                                End If

                                SoftwareProvider = Trim(.GetString(0))
                                DescrizioneSoftwareProvider = Trim(.GetString(1))

                                ' The icon code is computed per provider and used directly as the
                                ' image index.
                                TipoIcona = Me.Icone_internal.CodiceIconaDinamicaSoftwareProvider(NomeServer, NomeDataBase, SoftwareProvider)

                                'se l'albero e' vuoto
                                NodoTemp = NodoPadre.FirstNode

                                Dim IconaSelezionata As Boolean
                                IconaSelezionata = False

                                If NodoPadre.FirstNode Is Nothing Then
                                    If Not Trim(DescrizioneSoftwareProvider) = "" Then
                                        Nodo = NodoPadre.Nodes.Add("(" & SoftwareProvider & ")" & " - " & DescrizioneSoftwareProvider)
                                    Else
                                        Nodo = NodoPadre.Nodes.Add("(" & SoftwareProvider & ")")
                                    End If

                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SOFTWARE_PROVIDER)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBaseConfigurazioneLanleRix

                                    Nodo.Tag.SoftwareProvider = SoftwareProvider
                                    Nodo.Tag.TipoIcona = TipoIcona

                                    Nodo.ImageIndex = TipoIcona
                                    Nodo.SelectedImageIndex = TipoIcona

                                Else
                                    ' A separate counter is used because i is holding the progress
                                    ' count. The loop only bounds the sibling walk done through
                                    ' NodoTemp.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        ' The comparison ignores case and every matching child is
                                        ' updated. The matching node's Tag keeps its old
                                        ' SoftwareProvider and TipoIcona values.
                                        If UCase(NodoTemp.Tag.SoftwareProvider) = UCase(SoftwareProvider) Then
                                            IconaSelezionata = True
                                            Nodo = NodoTemp
                                            If Not Trim(DescrizioneSoftwareProvider) = "" Then
                                                Nodo.Text = "(" & SoftwareProvider & ")" & " - " & DescrizioneSoftwareProvider
                                            Else
                                                Nodo.Text = "(" & SoftwareProvider & ")"
                                            End If

                                            Nodo.ImageIndex = TipoIcona
                                            Nodo.SelectedImageIndex = TipoIcona
                                        End If

                                        NodoTemp = NodoTemp.NextNode
                                    Next IndiceFiglio

                                    ' Only unmatched rows add a node, so reloading an already
                                    ' populated parent relabels the existing children instead of
                                    ' duplicating them.
                                    If IconaSelezionata = False Then
                                        If Not Trim(DescrizioneSoftwareProvider) = "" Then
                                            Nodo = NodoPadre.Nodes.Add("(" & SoftwareProvider & ")" & " - " & DescrizioneSoftwareProvider)
                                        Else
                                            Nodo = NodoPadre.Nodes.Add("(" & SoftwareProvider & ")")
                                        End If

                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SOFTWARE_PROVIDER)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBaseConfigurazioneLanleRix

                                        Nodo.Tag.SoftwareProvider = SoftwareProvider
                                        Nodo.Tag.TipoIcona = TipoIcona

                                        Nodo.ImageIndex = TipoIcona
                                        Nodo.SelectedImageIndex = TipoIcona

                                    End If

                                End If

                            Loop

                        End If

                        .Close()

                    End With

                Else

                    ' A failed main query adds a red NULLO node that the next load's placeholder
                    ' sweep removes.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                    Nodo.ForeColor = System.Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NULLO)

                    Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ICONA_SOFTWARE_VIETATO)
                    Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ICONA_SOFTWARE_VIETATO)

                End If

            End If

        Else
            ' Connection failures only show a message. The Finally still restores the cursor and
            ' tree painting.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        Finally
        ' MiaConnessione is still Nothing if an exception happens before it is created, for
        ' example while reading the parent's Tag. Closing a connection whose Open failed does
        ' nothing.
        If Not MiaConnessione Is Nothing Then MiaConnessione.Close()

        ' The bar is hidden only when this call showed it, because the flag defaults to False.
        If ProgressBarCaricamentoDatiPresente = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' This pairs with BeginUpdate and runs on every exit path, so the tree repaints once with
        ' all the added nodes.
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub


#End Region

End Class
