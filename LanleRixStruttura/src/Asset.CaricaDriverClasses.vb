' Builds the child nodes of a tree node from the HardwareDriverClasses table of the SQL Server
' database named in that node's Tag. Two routines share one flow. Each first drops earlier message
' children, then opens a connection built by SP and reads DriverClass and DescrizioneDriverClass
' in code order. For each row it either relabels an existing child with the same code
' (case-insensitive) or adds a new child whose Tag carries the parent's server, database,
' configuration and version. CaricaDriverClassesPrimoValore handles only the first row, while
' CaricaDriverClasses reads every row behind a progress bar, a wait cursor and a suspended tree
' redraw. A failed query leaves a red access-denied message child, and a failed connection shows a
' message box.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

#End Region

#Region " Code "

#End Region

#Region " Caricamento Driver Classes "

    ''' <summary>
    ''' Loads at most one driver class, the first row in DriverClass order, under NodoPadre.
    ''' NodoPadre.Tag must expose NomeServer, NomeDataBase, ConfigurazioneLanleRix and
    ''' VersioneDataBase. These are read late-bound, so a Tag without them fails at run time.
    ''' </summary>
    Private Sub CaricaDriverClassesPrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        Dim Nodo As TreeNode = New TreeNode
        Dim NodoFiglio As TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        Dim Posizione As Long
        Dim LastNode As Long

        Dim TrovatoNodoDaSostituire As Boolean

        Dim MySqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SqlData As SqlDataReader = Nothing

        Dim ErroreConnessioneMSSQL As Boolean
        Dim ErroreMSSQL As Boolean
        Dim DescrizioneErroreMSSQL As String = ""

        Dim CodiceDriverClass As String
        Dim Descrizione As String
        Dim StringaSQL As String

        Dim CodiceIcona As Integer

        ' SP supplies the connection string for the server and database, and is built with the
        ' control's connection timeout.
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' The connection context comes from the parent's Tag and is copied into each new child's
        ' Tag below, so a child can reach the same database later.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Controllo di aver già letto tutti i file:
        If NodoPadre.FirstNode IsNot Nothing Then
            ' The next sibling is taken before Remove, because a detached node no longer leads to
            ' its old siblings. The loop runs once per original child, with LastNode fixed
            ' beforehand, so removals do not stop the walk early.
            NodoFiglio = NodoPadre.FirstNode
            LastNode = NodoPadre.LastNode.Index
            For Posizione = NodoPadre.FirstNode.Index To LastNode
                Nodo = NodoFiglio
                ' On the last pass there is no next sibling, so NodoFiglio is left as it is
                ' instead of becoming Nothing.
                If Posizione <> LastNode Then NodoFiglio = NodoFiglio.NextNode
                ' Only message nodes, such as the access-denied entry added on an earlier failed
                ' query, are removed. Driver class nodes stay so they can be relabelled in place.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.Messaggio Then
                    Nodo.Remove()
                End If
            Next
        End If

        ' The connection is created outside the Try, so the Finally further down can always call
        ' Close on it.
        MySqlConnection = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' An open failure is not raised. It sets ErroreConnessioneMSSQL and keeps the text for the
        ' message box in the Else branch at the end.
        Try
            ' Apertura della connessione:
            MySqlConnection.Open()
        Catch ex As Exception
            ' With this flag set, no query runs and the tree is left with the message nodes
            ' already removed.
            ErroreConnessioneMSSQL = True
            DescrizioneErroreMSSQL = ex.Message
        End Try

        If ErroreConnessioneMSSQL = False Then
            ' The Finally of this Try closes the connection even if reading or building nodes
            ' throws.
            Try

            ' The order by DriverClass decides which row is the first one this routine shows.
            StringaSQL = "Select DriverClass, DescrizioneDriverClass"
            StringaSQL = StringaSQL & " from HardwareDriverClasses"
            StringaSQL = StringaSQL & " order by DriverClass"

            ' Creo il comando:
            SqlCommand = New SqlCommand(StringaSQL, MySqlConnection)

            Try
                ' Lancio il comando:
                SqlData = SqlCommand.ExecuteReader()
            Catch ex As Exception
                ErroreMSSQL = True
                DescrizioneErroreMSSQL = ex.Message
            End Try

            ' A failed ExecuteReader skips to the Else branch, which adds the access-denied node
            ' in place of data.
            If ErroreMSSQL = False Then
                With SqlData
                    If .HasRows = True Then
                        ' Esistono Driver Classes gia trovate...
                        ' Le leggo una alla volta:
                        .Read()
                        ' Both columns are trimmed, so a code padded with spaces still matches a
                        ' node's stored DriverClass.
                        CodiceDriverClass = Trim(.GetString(0))
                        Descrizione = Trim(.GetString(1))
                        ' The icon index depends on the server, the database and the code. It is
                        ' used both as the node image and stored in Tag.TipoIcona.
                        CodiceIcona = Icone_internal.CodiceIconaDinamicaDriverClass(NomeServer, NomeDataBase, CodiceDriverClass)

                        ' Controllo se ho già letto il file in precedenza:
                        NodoFiglio = NodoPadre.FirstNode
                        ' Reset per row, so a match left over from an earlier row cannot suppress
                        ' an add.
                        TrovatoNodoDaSostituire = False
                        ' With no children there is nothing to match, so the node is added
                        ' directly.
                        If NodoPadre.FirstNode Is Nothing Then
                            If Trim(Descrizione) <> "" Then
                                ' The label is "(code) - description", or just "(code)" when the
                                ' description is blank. For example, code NET with description
                                ' Network gives "(NET) - Network", and code NET with an empty
                                ' description gives "(NET)".
                                Nodo = NodoPadre.Nodes.Add("(" & CodiceDriverClass & ") - " & Descrizione)
                            Else
                                Nodo = NodoPadre.Nodes.Add("(" & CodiceDriverClass & ")")
                            End If

                            ' The new Tag marks the node as a DriverClass. Its later expansion and
                            ' matching read these fields.
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.DriverClass)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.DriverClass = CodiceDriverClass
                            Nodo.Tag.TipoIcona = CodiceIcona
                            Nodo.ImageIndex = CodiceIcona
                            Nodo.SelectedImageIndex = CodiceIcona

                        Else
                            ' Walks every child by following NextNode, comparing with UCase so
                            ' "net" and "NET" count as the same code. The loop does not stop at a
                            ' match, so every matching child gets the new text and icon.
                            For Posizione = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If UCase(NodoFiglio.Tag.DriverClass) = UCase(CodiceDriverClass) Then
                                    TrovatoNodoDaSostituire = True
                                    Nodo = NodoFiglio
                                    If Trim(Descrizione) <> "" Then
                                        Nodo.Text = "(" & CodiceDriverClass & ") - " & Descrizione
                                    Else
                                        Nodo.Text = "(" & CodiceDriverClass & ")"
                                    End If
                                    Nodo.ImageIndex = CodiceIcona
                                    Nodo.SelectedImageIndex = CodiceIcona
                                End If
                                ' The walk advances by sibling links, and the loop bound comes
                                ' from the indexes of the first and last child.
                                NodoFiglio = NodoFiglio.NextNode
                            Next
                            ' Only a code absent from all current children gets a new node, which
                            ' keeps re-expansion from creating duplicates.
                            If TrovatoNodoDaSostituire = False Then
                                ' Non ho trovato il nodo, lo ;
                                If Trim(Descrizione) <> "" Then
                                    Nodo = NodoPadre.Nodes.Add("(" & CodiceDriverClass & ") - " & Descrizione)
                                Else
                                    Nodo = NodoPadre.Nodes.Add("(" & CodiceDriverClass & ")")
                                End If
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.DriverClass)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.DriverClass = CodiceDriverClass
                                Nodo.Tag.TipoIcona = CodiceIcona
                                Nodo.ImageIndex = CodiceIcona
                                Nodo.SelectedImageIndex = CodiceIcona
                            End If
                        End If
                    End If
                    ' The reader is closed here, before the Finally closes the connection.
                    .Close()
                End With
            Else
                ' The message node is typed Messaggio, so the removal loop clears it at the start
                ' of the next load.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = System.Drawing.Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Messaggio)
                ' The image index is found by key in the dynamic image list. IndexOfKey gives -1
                ' when the key is absent.
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If

            Finally
            ' This runs on success, on a query error and on an exception in the node-building
            ' code.
            MySqlConnection.Close()
            End Try

        Else

            ' The text is the localized connection-error message followed by the exception message
            ' saved when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErroreMSSQL, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

    ' nuova routine 06.04.2007
    Private Sub CaricaDriverClasses(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        ' Full loader. It marks the parent as opened, then shows the wait cursor and suspends tree
        ' drawing. It sizes the progress bar from a count query when a bar is present, then adds
        ' or relabels one child per row. The closing Finally hides the bar, resumes drawing and
        ' restores the cursor.
        Dim Nodo As TreeNode = New TreeNode
        Dim NodoFiglio As TreeNode
        Dim Posizione As Long
        Dim PosizioneFiglio As Long
        Dim LastNode As Long

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        Dim TrovatoNodoDaSostituire As Boolean

        Dim MySqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SqlData As SqlDataReader = Nothing

        Dim ErroreConnessioneMSSQL As Boolean
        Dim ErroreMSSQL As Boolean
        Dim DescrizioneErroreMSSQL As String = ""

        Dim CodiceDriverClass As String
        Dim Descrizione As String
        Dim StringaSQL As String

        Dim CodiceIcona As Integer

        Dim TotalRecord As Long
        Dim ProgressBarAttivata As Boolean

        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Metto il nodo gia aperto:
        NodoPadre.Tag.NodoAperto = True

        ' Paired with MostraCursoreDefault in the closing Finally.
        RaiseEvent MostraCursoreClessidra()

        ' Paired with EndUpdate in the Finally, so the tree resumes painting once all node changes
        ' are done.
        Albero.BeginUpdate()

        ' The same Tag fields as the single-row loader are needed here, and the same late-bound
        ' rules apply.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Controllo di aver già letto tutti i file:
        If NodoPadre.FirstNode IsNot Nothing Then
            ' Message children are removed with the same look-ahead walk as in the single-row
            ' loader.
            NodoFiglio = NodoPadre.FirstNode
            LastNode = NodoPadre.LastNode.Index
            For Posizione = NodoPadre.FirstNode.Index To LastNode
                Nodo = NodoFiglio
                If Posizione <> LastNode Then NodoFiglio = NodoFiglio.NextNode
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.Messaggio Then
                    Nodo.Remove()
                End If
            Next
        End If

        MySqlConnection = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' This outer Try exists for its Finally, which undoes the UI changes made above whatever
        ' happens below.
        Try
        Try
            ' Apertura della connessione:
            MySqlConnection.Open()
        Catch ex As Exception
            ErroreConnessioneMSSQL = True
            DescrizioneErroreMSSQL = ex.Message
        End Try

        ' On a connection failure nothing is queried; the Else branch shows the message box and
        ' the Finally still runs.
        If ErroreConnessioneMSSQL = False Then

            ' The progress bar is optional. With none assigned, the count query is skipped and
            ' loading goes straight to the data query.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ProgressBarAttivata = True
                ProgressBarCaricamentoDati_internal.Visible = True

                ' The count is taken in a separate statement before the data read, only to set the
                ' bar's Maximum.
                StringaSQL = "Select count(*) as NumeroRecord"
                StringaSQL = StringaSQL & " from HardwareDriverClasses"

                ' Creo il comando:
                SqlCommand = New SqlCommand(StringaSQL, MySqlConnection)
                Try
                    ' Lancio il comando:
                    SqlData = SqlCommand.ExecuteReader()
                Catch ex As Exception
                    ErroreMSSQL = True
                    DescrizioneErroreMSSQL = ex.Message
                End Try
                If ErroreMSSQL = False Then
                    With SqlData
                        If .HasRows = True Then
                            .Read()
                            ' count(*) comes back as an integer, so GetInt32 reads it directly and
                            ' it becomes the bar's Maximum.
                            TotalRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = TotalRecord
                        Else
                            ' With no row, Maximum becomes 0, so the bar never advances in the
                            ' loop below.
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count query leaves ErroreMSSQL True, so the data query below is
                    ' skipped and only this access-denied node is shown.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Messaggio)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
            Else
                ' ErroreMSSQL is cleared explicitly so the data query always runs when there is no
                ' progress bar.
                ProgressBarAttivata = False

                ' 2009.10.18 la metto qua...
                ' Aggiunte differenti casistiche di errore:
                ErroreMSSQL = False

            End If

            ' Reached with ErroreMSSQL False either after a successful count or when no bar is
            ' present.
            If Not ErroreMSSQL Then

                If ProgressBarAttivata Then
                    ' Posizione is reused as the count of rows read, starting from an empty bar.
                    Posizione = 0
                    ProgressBarCaricamentoDati_internal.Value = Posizione
                End If

                ' The same query and order as the single-row loader, but every row is consumed
                ' here.
                StringaSQL = "Select DriverClass, DescrizioneDriverClass"
                StringaSQL = StringaSQL & " from HardwareDriverClasses"
                StringaSQL = StringaSQL & " order by DriverClass"


                ' Creo il comando:
                SqlCommand = New SqlCommand(StringaSQL, MySqlConnection)

                Try
                    ' Lancio il comando:
                    SqlData = SqlCommand.ExecuteReader()
                Catch ex As Exception
                    ErroreMSSQL = True
                    DescrizioneErroreMSSQL = ex.Message
                End Try
                If ErroreMSSQL = False Then
                    With SqlData
                        If .HasRows = True Then
                            ' Esistono Driver Classes gia trovate... le leggo tutte:
                            Do While .Read()
                                ' The bar advances one step per row read.
                                If ProgressBarAttivata Then
                                    Posizione = Posizione + 1
                                    ' Rows added after the count could push the position past
                                    ' Maximum, and setting Value above Maximum throws. For
                                    ' example, with a count of 3 and 4 rows read, the fourth row
                                    ' leaves the bar at 3.
                                    If Posizione <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Posizione
                                    End If
                                End If
                                ' Each row is trimmed and given its icon before being matched
                                ' against the current children.
                                CodiceDriverClass = Trim(.GetString(0))
                                Descrizione = Trim(.GetString(1))
                                CodiceIcona = Icone_internal.CodiceIconaDinamicaDriverClass(NomeServer, NomeDataBase, CodiceDriverClass)

                                ' Controllo se ho già letto il file in precedenza:
                                NodoFiglio = NodoPadre.FirstNode
                                TrovatoNodoDaSostituire = False
                                ' The first row added fills an empty parent, so later rows in the
                                ' same read take the matching branch and are compared with it.
                                If NodoPadre.FirstNode Is Nothing Then
                                    If Trim(Descrizione) <> "" Then
                                        Nodo = NodoPadre.Nodes.Add("(" & CodiceDriverClass & ") - " & Descrizione)
                                    Else
                                        Nodo = NodoPadre.Nodes.Add("(" & CodiceDriverClass & ")")
                                    End If
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.DriverClass)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.DriverClass = CodiceDriverClass
                                    Nodo.Tag.TipoIcona = CodiceIcona
                                    Nodo.ImageIndex = CodiceIcona
                                    Nodo.SelectedImageIndex = CodiceIcona

                                Else
                                    ' A separate counter is used here so the progress position
                                    ' kept in Posizione is not overwritten by the child walk.
                                    For PosizioneFiglio = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Codes are compared case-insensitively. Every matching
                                        ' child is relabelled and given the row's icon, and the
                                        ' search goes on past the first hit.
                                        If UCase(NodoFiglio.Tag.DriverClass) = UCase(CodiceDriverClass) Then
                                            TrovatoNodoDaSostituire = True
                                            Nodo = NodoFiglio
                                            If Trim(Descrizione) <> "" Then
                                                Nodo.Text = "(" & CodiceDriverClass & ") - " & Descrizione
                                            Else
                                                Nodo.Text = "(" & CodiceDriverClass & ")"
                                            End If
                                            Nodo.ImageIndex = CodiceIcona
                                            Nodo.SelectedImageIndex = CodiceIcona
                                        End If
                                        ' After the last child NextNode is Nothing, but the loop
                                        ' ends on the last index before it is used again.
                                        NodoFiglio = NodoFiglio.NextNode
                                    Next
                                    ' Codes not already in the tree are appended after the
                                    ' existing children, so a reload keeps the earlier order and
                                    ' adds new codes at the end.
                                    If TrovatoNodoDaSostituire = False Then
                                        ' Non ho trovato il nodo, lo ;
                                        If Trim(Descrizione) <> "" Then
                                            Nodo = NodoPadre.Nodes.Add("(" & CodiceDriverClass & ") - " & Descrizione)
                                        Else
                                            Nodo = NodoPadre.Nodes.Add("(" & CodiceDriverClass & ")")
                                        End If
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.DriverClass)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.DriverClass = CodiceDriverClass
                                        Nodo.Tag.TipoIcona = CodiceIcona
                                        Nodo.ImageIndex = CodiceIcona
                                        Nodo.SelectedImageIndex = CodiceIcona
                                    End If
                                End If
                            Loop

                        End If
                        ' On a normal run the reader is closed before the connection is closed.
                        .Close()
                    End With

                Else
                    ' A failed data query adds a red Messaggio node, which the next call removes
                    ' before loading again.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Messaggio)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If

            End If

        Else

            ' The message box appears while drawing is still suspended; the Finally resumes it
            ' afterwards.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErroreMSSQL, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        Finally
            ' The connection is closed on every path through the outer Try, including a failed
            ' Open.
            MySqlConnection.Close()

        ' The bar is hidden only if this call made it visible.
        If ProgressBarAttivata Then ProgressBarCaricamentoDati_internal.Visible = False

        ' Drawing resumes after all adds, relabels and removals, so the tree repaints once.
        Albero.EndUpdate()

        ' Restores the cursor changed by MostraCursoreClessidra at the start.
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

#End Region

End Class
