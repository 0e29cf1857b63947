' Fills a TreeView parent node with child nodes read from the Aree and TipiGruppoSupporto1 tables,
' using the server and database recorded in that parent's Tag. Each method reads NomeServer,
' NomeDataBase and SIDOrganizzazione from the parent Tag through late binding and opens its own
' SqlConnection from SP.StringaConnessione. It copies those values into each new child's TipoNodo
' tag, so the child can query further levels the same way. CaricaAree clears the parent and
' reloads every area with a progress bar, while the PrimoValore methods read only the first row
' and add or rename one child without clearing. A failed open ends in a message box, and a failed
' query ends in a red ACCESSO_NEGATO child node.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports System.Data.SqlClient

Partial Public Class FormQueryRentadorNuovoComponente
    Inherits System.Windows.Forms.Form

#Region " Dichiarazione variabili per la gestione delle connessioni ai Server "
#End Region

#Region " Dichiarazione Icone "

#End Region

#Region " Dichiarazione ProgressBar Caricamento Dati "
#End Region


#Region " Codice mancante durante la riprogettazione "
#End Region

#Region " Caricamento Dati "

#Region " TreeView "

    ''' <summary>
    ''' Adds or updates at most one area child under NodoPadre: the first row, in DescrizioneArea
    ''' order, of the organization's areas other than GUID_SISTEMA. Existing children are kept, so
    ''' calling it again renames the matching node instead of duplicating it. NodoPadre.Tag must
    ''' expose NomeServer, NomeDataBase and SIDOrganizzazione, read late-bound; without them the
    ''' call fails before any connection is made.
    ''' </summary>
    Private Sub CaricaAreePrimoValore(ByRef NodoPadre As TreeNode)
        Dim NuovoNodo As New TreeNode
        Dim NuovoNodoFiglio As New TreeNode
        Dim ConnDB As SqlConnection
        Dim CmdDB As SqlCommand
        Dim QueryLeggiDati As String = ""
        Dim DtrDB As SqlDataReader
        Dim NomeServer As String = NodoPadre.Tag.NomeServer
        Dim NomeDataBase As String = NodoPadre.Tag.NomeDataBase
        Dim ErroreConnessione As Boolean
        Dim ErroreEsecuzione As Boolean
        Dim MessaggioErrore As String
        Dim i As Integer
        Dim NodoEsiste As Boolean
        Dim NodoFiglio As TreeNode
        Dim SIDNuovaArea As Guid
        Dim DescrizioneNuovaArea As String

        ' SP is built with the form's timeout here only to produce the connection string for the
        ' parent's server and database.
        Dim SP As New SP(ConnectionTimeOut_internal)

        ConnDB = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        ' A failed Open is recorded rather than thrown, so the method falls through to the message
        ' box at the end and leaves the tree unchanged.
        Try
            ConnDB.Open()
        Catch ex As Exception
            MessaggioErrore = ex.Message
            ErroreConnessione = True
        End Try

        If ErroreConnessione = False Then
            ' The Finally of this Try closes the connection whether the query, the reader or the
            ' tree update fails.
            Try
            QueryLeggiDati = "Select SIDArea, DescrizioneArea"
            QueryLeggiDati &= " from Aree"
            QueryLeggiDati &= " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The system area is excluded by comparing against its GUID text embedded in the SQL,
            ' while the organization filter goes through a parameter.
            QueryLeggiDati &= "   and SIDArea <> '" & GUID_SISTEMA.ToString & "'"
            QueryLeggiDati &= " order by DescrizioneArea"

            CmdDB = New SqlCommand(QueryLeggiDati, ConnDB)
            CmdDB.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
            ' A query failure becomes the ACCESSO_NEGATO node below instead of a message box.
            Try
                DtrDB = CmdDB.ExecuteReader()
            Catch ex As Exception
                ErroreEsecuzione = True
                MessaggioErrore = ex.Message
            End Try

            If ErroreEsecuzione = False Then
                With DtrDB
                    ' With no rows nothing is added; only the first row is read, even when the
                    ' organization has several areas.
                    If .HasRows = True Then

                        .Read()
                        SIDNuovaArea = .GetGuid(0)
                        DescrizioneNuovaArea = Trim(.GetString(1))

                        ' NodoFiglio walks the existing children from the first one; NodoEsiste
                        ' stays False unless one of them already carries the same SIDArea.
                        NodoFiglio = NodoPadre.FirstNode
                        NodoEsiste = False
                        If NodoPadre.FirstNode Is Nothing Then
                            NuovoNodoFiglio = NodoPadre.Nodes.Add(DescrizioneNuovaArea)
                            NuovoNodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TN_AREA)
                            NuovoNodoFiglio.Tag.NomeServer = NomeServer
                            NuovoNodoFiglio.Tag.NomeDataBase = NomeDataBase
                            NuovoNodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NuovoNodoFiglio.Tag.SIDArea = SIDNuovaArea
                            NuovoNodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                            NuovoNodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)

                        Else

                            ' The index range only fixes the number of passes, one per existing
                            ' child, while the node itself advances through NextNode. The loop
                            ' does not stop at a match, so every matching child is renamed and the
                            ' last one is kept in NuovoNodoFiglio.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' SIDs are compared as strings because Tag.SIDArea is late-bound;
                                ' a child whose tag has no SIDArea member would make this call
                                ' fail.
                                If NodoFiglio.Tag.SIDArea.ToString = SIDNuovaArea.ToString Then
                                    NodoEsiste = True
                                    NuovoNodoFiglio = NodoFiglio
                                    NuovoNodoFiglio.Text = DescrizioneNuovaArea
                                End If

                                NodoFiglio = NodoFiglio.NextNode

                            Next

                            ' No child matched, so a new TN_AREA node is appended at the end;
                            ' unlike CaricaAree, this tag gets no ConfigurazioneLanleRix.
                            If NodoEsiste = False Then
                                NuovoNodoFiglio = NodoPadre.Nodes.Add(DescrizioneNuovaArea)
                                NuovoNodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TN_AREA)
                                NuovoNodoFiglio.Tag.NomeServer = NomeServer
                                NuovoNodoFiglio.Tag.NomeDataBase = NomeDataBase
                                NuovoNodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NuovoNodoFiglio.Tag.SIDArea = SIDNuovaArea
                                NuovoNodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                                NuovoNodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)

                            End If

                        End If

                    End If
                End With

            Else
                ' The red node with TipoNodo NESSUNO shows the query failure in the tree itself
                ' instead of leaving the parent silently empty.
                NuovoNodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NuovoNodoFiglio.ForeColor = Color.Red
                NuovoNodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NESSUNO)
                NuovoNodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
                NuovoNodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
            End If
            Finally
            ConnDB.Close()
            End Try
        Else
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub


    ''' <summary>
    ''' Reloads all areas under NodoPadre in four steps. It marks the parent as opened and removes
    ''' every existing child. When a progress bar is present, it counts the matching areas to size
    ''' the bar. It then adds one TN_AREA child per row in DescrizioneArea order. The whole body
    ''' runs between BeginUpdate and EndUpdate with a wait cursor, and the Finally restores the
    ''' tree, cursor, progress bar and connection whatever fails.
    ''' </summary>
    Private Sub CaricaAree(ByRef NodoPadre As TreeNode)
        Dim NuovoNodoFiglio As New TreeNode
        Dim ConnDB As SqlConnection
        Dim CmdDB As SqlCommand
        Dim QueryLeggiDati As String = ""
        Dim DtrDB As SqlDataReader
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ErroreConnessione As Boolean
        Dim ErroreEsecuzione As Boolean
        Dim MessaggioErrore As String
        Dim i As Long
        Dim UltimoIndice As Long
        Dim j As Long
        Dim NodoEsiste As Boolean
        Dim NodoFiglio As TreeNode
        Dim SIDNuovaArea As Guid
        Dim DescrizioneNuovaArea As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim NumeroRecord As Long
        Dim AttivaMaschera As Boolean

        Dim SP As New SP(ConnectionTimeOut_internal)

        ' NodoAperto is set before the Try, so the parent counts as opened even if the load below
        ' fails.
        NodoPadre.Tag.NodoAperto = True

        Albero.Cursor = Cursors.WaitCursor
        ' BeginUpdate suspends redrawing while nodes are removed and added; the matching EndUpdate
        ' in Finally must run on every path or the tree stays frozen.
        Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ' ConfigurazioneLanleRix is read once here and copied into every new child's tag.
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        ' Removal must look up the next sibling before calling Remove, because a removed node no
        ' longer has one. With three children at indexes 0 to 2: take A, step to B, remove A; take
        ' B, step to C, remove B; take C, stay, remove C.
        If NodoPadre.FirstNode Is Nothing = False Then
            NodoFiglio = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To UltimoIndice
                NuovoNodoFiglio = NodoFiglio
                ' At the last index there is no sibling left to step to.
                If i <> UltimoIndice Then NodoFiglio = NodoFiglio.NextNode
                NuovoNodoFiglio.Remove()
            Next
        End If

        ConnDB = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnDB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try

        If ErroreConnessione = False Then

            ' The count query runs only when a progress bar exists; without one, AttivaMaschera is
            ' False and the load goes straight to the data query.
            If ProgressBarCaricamentoDati_internal Is Nothing = False Then

                AttivaMaschera = True
                ProgressBarCaricamentoDati_internal.Visible = True

                QueryLeggiDati = "Select count(*) as NumeroRecord"
                QueryLeggiDati &= " from Aree"
                QueryLeggiDati &= " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Same filter as the data query below, so the count matches the rows expected to
                ' be loaded.
                QueryLeggiDati &= "   and SIDArea <> '" & GUID_SISTEMA.ToString & "'"

                CmdDB = New SqlCommand(QueryLeggiDati, ConnDB)
                CmdDB.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                Try
                    DtrDB = CmdDB.ExecuteReader()
                Catch ex As Exception
                    ErroreEsecuzione = True
                    MessaggioErrore = ex.Message
                End Try

                If ErroreEsecuzione = False Then

                    With DtrDB

                        If .HasRows = True Then
                            .Read()
                            ' COUNT(*) returns an int, read with GetInt32 and widened into the
                            ' Long. A count of 0 gives Maximum 0, and the data loop then adds
                            ' nothing.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If

                        ' The count reader must be closed before the second ExecuteReader on the
                        ' same connection, since SqlConnection allows one open reader at a time
                        ' unless multiple active result sets are enabled.
                        .Close()

                    End With

                Else
                    ' When the count fails, ErroreEsecuzione stays True, so the data query below
                    ' is skipped and this red node is the only child.
                    NuovoNodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NuovoNodoFiglio.ForeColor = Color.Red
                    NuovoNodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NESSUNO)
                    NuovoNodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
                    NuovoNodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)

                End If

            Else
                AttivaMaschera = False
                ' Cleared so that the data query below still runs when there is no progress bar.
                ErroreEsecuzione = False
            End If


            If ErroreEsecuzione = False Then

                If AttivaMaschera = True Then
                    ' i is reused from the removal loop as the progress row counter, so it is
                    ' reset first.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If

                QueryLeggiDati = "Select SIDArea, DescrizioneArea"
                QueryLeggiDati &= " from Aree"
                QueryLeggiDati &= " where SIDOrganizzazione = @SIDOrganizzazione"
                QueryLeggiDati &= "   and SIDArea <> '" & GUID_SISTEMA.ToString & "'"
                QueryLeggiDati &= " order by DescrizioneArea"

                CmdDB = New SqlCommand(QueryLeggiDati, ConnDB)
                CmdDB.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                Try
                    DtrDB = CmdDB.ExecuteReader()
                Catch ex As Exception
                    ErroreEsecuzione = True
                    MessaggioErrore = ex.Message
                End Try

                If ErroreEsecuzione = False Then

                    With DtrDB
                        If .HasRows = True Then

                            Do While .Read() = True

                                If AttivaMaschera = True Then
                                    i += 1
                                    ' The guard keeps Value within Maximum if the data query
                                    ' returns more rows than the earlier count; with Maximum 5, a
                                    ' sixth row leaves Value at 5.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = i
                                End If

                                SIDNuovaArea = .GetGuid(0)
                                DescrizioneNuovaArea = Trim(.GetString(1))

                                ' After the clearing above, the first row always takes the
                                ' empty-parent branch; later rows are checked against the children
                                ' added so far.
                                NodoFiglio = NodoPadre.FirstNode
                                NodoEsiste = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    NuovoNodoFiglio = NodoPadre.Nodes.Add(DescrizioneNuovaArea)
                                    NuovoNodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TN_AREA)
                                    NuovoNodoFiglio.Tag.NomeServer = NomeServer
                                    NuovoNodoFiglio.Tag.NomeDataBase = NomeDataBase
                                    ' ConfigurazioneLanleRix is carried down from the parent's tag
                                    ' along with the connection details.
                                    NuovoNodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NuovoNodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NuovoNodoFiglio.Tag.SIDArea = SIDNuovaArea
                                    NuovoNodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                                    NuovoNodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                                Else

                                    ' j is used here because i holds the progress count. Each pass
                                    ' advances NodoFiglio one sibling, and a match renames that
                                    ' node instead of adding a duplicate.
                                    For j = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoFiglio.Tag.SIDArea.ToString = SIDNuovaArea.ToString Then
                                            NodoEsiste = True
                                            NuovoNodoFiglio = NodoFiglio
                                            NuovoNodoFiglio.Text = DescrizioneNuovaArea
                                        End If
                                        NodoFiglio = NodoFiglio.NextNode
                                    Next

                                    If NodoEsiste = False Then
                                        NuovoNodoFiglio = NodoPadre.Nodes.Add(DescrizioneNuovaArea)
                                        NuovoNodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TN_AREA)
                                        NuovoNodoFiglio.Tag.NomeServer = NomeServer
                                        NuovoNodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NuovoNodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NuovoNodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NuovoNodoFiglio.Tag.SIDArea = SIDNuovaArea
                                        NuovoNodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                                        NuovoNodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                                    End If

                                End If

                            Loop

                        End If

                        ' The reader is closed even on an empty result; the connection itself is
                        ' closed in Finally.
                        .Close()

                    End With

                Else
                    NuovoNodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NuovoNodoFiglio.ForeColor = Color.Red
                    NuovoNodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NESSUNO)
                    NuovoNodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
                    NuovoNodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
                End If

            End If
        Else
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' The Nothing check keeps the Finally from failing when an exception occurs before ConnDB
        ' is assigned, such as while reading the parent tag or clearing the children.
        If ConnDB IsNot Nothing Then ConnDB.Close()
        ' The progress bar is hidden only when this call showed it.
        If AttivaMaschera = True Then ProgressBarCaricamentoDati_internal.Visible = False

        Albero.EndUpdate()
        Albero.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Adds or updates one TN_TIPOGRUPPOSUPPORTO1 child under NodoPadre for the organization's
    ''' GUID_SISTEMA row of TipiGruppoSupporto1. It then passes that child to
    ''' CaricaTipiGruppoSupporto2_350PrimoValore so the next level gets its own first value.
    ''' Existing children are kept and matched by SIDTipoGruppoSupporto1.
    ''' </summary>
    Private Sub CaricaTipiGruppoSupporto1_350PrimoValore(ByRef NodoPadre As TreeNode)
        Dim NuovoNodoFiglio As New TreeNode
        Dim ConnDB As SqlConnection
        Dim CmdDB As SqlCommand
        Dim QueryLeggiDati As String = ""
        Dim DtrDB As SqlDataReader
        Dim NomeServer As String = ""
        Dim NomeDataBase As String = ""
        Dim ErroreConnessione As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim i As Integer
        Dim NodoEsiste As Boolean
        Dim NodoFiglio As TreeNode
        ' The SID variables start at GUID_NULLO so they hold a defined Guid before any row is
        ' read.
        Dim SIDOrganizzazione As Guid = GUID_NULLO
        Dim SIDNuovoTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim DescrizioneNuovoTipoGruppoSupporto1 As String = ""

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        Dim SP As New SP(ConnectionTimeOut_internal)

        ConnDB = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ConnDB.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try

        If ErroreConnessione = False Then
            Try
            QueryLeggiDati = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1"
            QueryLeggiDati &= " from TipiGruppoSupporto1"
            QueryLeggiDati &= " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Unlike the area queries, this one selects only the row whose SID equals
            ' GUID_SISTEMA, so at most the system type is returned.
            QueryLeggiDati = QueryLeggiDati & "   and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"
            CmdDB = New SqlCommand(QueryLeggiDati, ConnDB)
            CmdDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Try
                DtrDB = CmdDB.ExecuteReader()
            Catch ex As Exception
                ' ErroreConnessione is reused for a failed query. Because the outer If has already
                ' been passed, this failure shows up as the ACCESSO_NEGATO node rather than a
                ' message box.
                ErroreConnessione = True
                MessaggioErrore = ex.Message
            End Try

            If ErroreConnessione = False Then

                With DtrDB
                    If .HasRows = True Then
                        .Read()
                        SIDNuovoTipoGruppoSupporto1 = .GetGuid(0)

                        ' A row equal to GUID_SISTEMA gets the Predefinito resource text appended
                        ' in parentheses after its trimmed description.
                        If SIDNuovoTipoGruppoSupporto1 = GUID_SISTEMA Then
                            DescrizioneNuovoTipoGruppoSupporto1 = Trim(.GetString(1)) & " (" & My.Resources.Predefinito & ")"
                        Else
                            DescrizioneNuovoTipoGruppoSupporto1 = Trim(.GetString(1))
                        End If

                        NodoFiglio = NodoPadre.FirstNode
                        NodoEsiste = False
                        If NodoPadre.FirstNode Is Nothing Then
                            NuovoNodoFiglio = NodoPadre.Nodes.Add(DescrizioneNuovoTipoGruppoSupporto1)
                            NuovoNodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TN_TIPOGRUPPOSUPPORTO1)
                            NuovoNodoFiglio.Tag.NomeServer = NomeServer
                            NuovoNodoFiglio.Tag.NomeDataBase = NomeDataBase
                            NuovoNodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NuovoNodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDNuovoTipoGruppoSupporto1
                            NuovoNodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            NuovoNodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)

                        Else

                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' The late-bound tag value is converted to Guid and compared
                                ' directly, unlike the string comparison used for areas; a child
                                ' whose tag lacks SIDTipoGruppoSupporto1 would make this fail.
                                If CType(NodoFiglio.Tag.SIDTipoGruppoSupporto1, Guid) = SIDNuovoTipoGruppoSupporto1 Then
                                    NodoEsiste = True
                                    NuovoNodoFiglio = NodoFiglio
                                    NuovoNodoFiglio.Text = DescrizioneNuovoTipoGruppoSupporto1
                                End If

                                NodoFiglio = NodoFiglio.NextNode

                            Next

                            If NodoEsiste = False Then
                                NuovoNodoFiglio = NodoPadre.Nodes.Add(DescrizioneNuovoTipoGruppoSupporto1)
                                NuovoNodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TN_TIPOGRUPPOSUPPORTO1)
                                NuovoNodoFiglio.Tag.NomeServer = NomeServer
                                NuovoNodoFiglio.Tag.NomeDataBase = NomeDataBase
                                NuovoNodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NuovoNodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDNuovoTipoGruppoSupporto1
                                NuovoNodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                NuovoNodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)

                            End If

                        End If
                        ' This call runs only when a row was found, and it runs inside the Try, so
                        ' this method's connection is still open while the next level loads.
                        ' NuovoNodoFiglio is either the matched node or the newly added one.
                        CaricaTipiGruppoSupporto2_350PrimoValore(NuovoNodoFiglio)
                    End If
                End With

            Else

                NuovoNodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NuovoNodoFiglio.ForeColor = Color.Red
                NuovoNodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NESSUNO)
                NuovoNodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                NuovoNodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)

            End If

            Finally
            ' Closes this method's connection only after the nested load has returned.
            ConnDB.Close()
            End Try

        Else
            ' Only a failed Open reaches this message; query failures were handled inside the Try
            ' as a red node.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

#End Region

#End Region

End Class
