' Fills a tree node with child nodes, one for each support-group type linked to the technician and
' organization stored in the parent node's Tag, reading them from SQL Server.
' CaricaTecniciTipiGruppoSupporto1_350 runs the full query. It can first count rows to size a
' progress bar. It then merges each row into the existing children by matching
' SIDTipoGruppoSupporto1, either renaming a child or adding one that inherits the parent's server,
' database, configuration, version and IDs. CaricaTecniciTipiGruppoSupporto1_350PrimoValore reads
' only the first row and adds or updates that single child. Both methods open their own connection
' and release the reader and connection in a Finally block; a failed query shows as a red
' AccessoNegato child, and a failed connection shows as a message box.
Imports LanleRix.Forms
Imports LanleRix.ModuliComuni
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.DBM

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Loads every support-group type for the parent's technician and organization. For each
    ''' resulting child it then loads the next level: in full when that child is expanded, or
    ''' through the PrimoValore variant when it is not. The parent's Tag must carry NomeServer,
    ''' NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase, SIDTecnico and SIDOrganizzazione,
    ''' because every new child copies them.
    ''' </summary>
    Private Sub CaricaTecniciTipiGruppoSupporto1_350(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim i As Long
        Dim UltimoIndice As Long
        Dim NodoTrovato As Boolean
        Dim MyNextNode As TreeNode
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim MyDataReader As SqlDataReader = Nothing
        Dim ErroreSQL As Boolean = False
        Dim MessaggioErroreSQL As String = ""
        Dim Sql As String
        Dim SIDTecnico As Guid
        Dim SIDOrganizzazione As Guid
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String
        Dim NumeroRecordTotali As Long
        Dim Configurazione As Boolean
        Dim SP As SP

        SP = New SP(Me.ConnectionTimeOut_internal)
        ' Flags the parent as opened; the flag is stored in the Tag, where other code of the
        ' control can read it.
        NodoPadre.Tag.NodoAperto = True
        ' The hourglass cursor and BeginUpdate are undone in the Finally block, so they are
        ' restored even when a query throws.
        RaiseEvent MostraCursoreClessidra()
        Me.Albero.BeginUpdate()
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDTecnico = NodoPadre.Tag.SIDTecnico
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        ' Removes leftover AccessoNegato children before reloading. The next sibling is captured
        ' before Remove, so the walk can continue after a removal. Example: with children A, X
        ' (denied), B, the loop holds B before removing X and still visits B.
        If Not NodoPadre.FirstNode Is Nothing Then
            MyNextNode = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To UltimoIndice
                Nodo = MyNextNode
                ' On the last index there is no next sibling, so the pointer stays where it is
                ' instead of becoming Nothing.
                If i <> UltimoIndice Then
                    MyNextNode = MyNextNode.NextNode
                End If
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                    Nodo.Remove()
                End If
            Next
        End If

        ' The connection string is built by SP from the server and database names copied out of
        ' the parent's Tag.
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
        ' An open failure is turned into the ErroreSQL flag, and its message is shown by the
        ' MsgBox in the outer Else; no query runs in that case.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreSQL = True
            MessaggioErroreSQL = ex.Message
        End Try

        If Not ErroreSQL Then

            ' The count query runs only when a progress bar exists. Configurazione records that
            ' choice and gates every later use of the bar, including hiding it in Finally.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                Configurazione = True
                ProgressBarCaricamentoDati_internal.Visible = True

                ' Counts distinct type IDs using the same joins and filters as the main query,
                ' wrapped in a derived table. The main query is not distinct, so it can return
                ' more rows than this count. Example: five view rows over three types give Maximum
                ' 3, and that case is handled by the bound check in the row loop.
                Sql = "select count(*) as NumeroRecord"
                Sql &= " from (select distinct QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1"
                Sql &= "         from QueryRentadorTecniciComponenti"
                Sql &= "         inner join Organizzazioni"
                Sql &= "           on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Sql &= "         inner join TipiGruppoSupporto1"
                Sql &= "           on (QueryRentadorTecniciComponenti.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                Sql &= "           and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1)"
                Sql &= "         where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
                Sql &= "           and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione) as TabellaFinta"
                Comando = New SqlCommand(Sql, Connessione)
                ' Both IDs are sent as Guid parameters, never concatenated into the SQL text.
                Comando.Parameters.AddWithValue("@SIDTecnico", SIDTecnico)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Try
                    MyDataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    MessaggioErroreSQL = ex.Message
                End Try

                If Not ErroreSQL Then
                    With MyDataReader
                        ' count(*) returns one row even when nothing matches; the Else only covers
                        ' a reader that comes back without rows.
                        If .HasRows Then
                            .Read()
                            ' count(*) yields an SQL int, hence GetInt32, which is widened into
                            ' the Long total.
                            NumeroRecordTotali = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecordTotali
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the main query opens another one on the
                        ' same connection, unless the connection allows multiple active result
                        ' sets.
                        .Close()
                    End With
                Else
                    ' A failed count adds a red denied node and leaves ErroreSQL set, so the main
                    ' query below is skipped. This node uses the IMMAGINE_GRUPPOSUPPORTO_VIETATO
                    ' image key.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If
            Else
                ' Without a progress bar the count is skipped and loading goes straight to the
                ' main query.
                Configurazione = False
                ErroreSQL = False
            End If

            If Not ErroreSQL Then

                If Configurazione Then
                    ' i is reused here as the row counter that drives the progress bar value.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If

                ' Returns one row for each matching view row. The four columns are read by ordinal
                ' 0 to 3 in the loop below, so their order must stay the same. Ordering by
                ' description puts newly added children in alphabetical order; existing children
                ' keep their current position.
                Sql = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
                Sql &= "   QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
                Sql &= "   QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 as SIDTipoGruppoSupporto1,"
                Sql &= "   TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1 as DescrizioneTipoGruppoSupporto1"
                Sql &= " from QueryRentadorTecniciComponenti"
                Sql &= " inner join Organizzazioni"
                Sql &= "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Sql &= " inner join TipiGruppoSupporto1"
                Sql &= "   on (QueryRentadorTecniciComponenti.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                Sql &= "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1)"
                Sql &= " where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
                Sql &= "   and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
                Sql &= " order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"

                Comando = New SqlCommand(Sql, Connessione)
                Comando.Parameters.AddWithValue("@SIDTecnico", SIDTecnico)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

                Try
                    MyDataReader = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreSQL = True
                    MessaggioErroreSQL = ex.Message
                End Try

                If Not ErroreSQL Then

                    With MyDataReader

                        If .HasRows Then

                            While .Read()
                                If Configurazione Then
                                    i += 1
                                    ' Caps Value at Maximum, because the row count can exceed the
                                    ' distinct-type count used to size the bar.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = i
                                    End If
                                End If
                                ' The WHERE clause makes these equal to the parameter values, so
                                ' each child stores the same technician and organization as its
                                ' parent.
                                SIDTecnico = .GetGuid(0)
                                SIDOrganizzazione = .GetGuid(1)
                                SIDTipoGruppoSupporto1 = .GetGuid(2)
                                ' The type whose ID equals FunzioniRentador.GUID_SISTEMA gets the
                                ' localized "Predefinito" suffix, so it can be told apart from
                                ' types with the same description.
                                If SIDTipoGruppoSupporto1 = FunzioniRentador.GUID_SISTEMA Then
                                    DescrizioneTipoGruppoSupporto1 = Trim(.GetString(3)) & " (" & My.Resources.Predefinito & ")"
                                Else
                                    DescrizioneTipoGruppoSupporto1 = Trim(.GetString(3))
                                End If

                                ' Starts a fresh scan of the parent's current children for each
                                ' row, including children added by earlier rows.
                                MyNextNode = NodoPadre.FirstNode
                                NodoTrovato = False

                                ' With no children there is nothing to match, so the node is added
                                ' directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto1)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDTecnico = SIDTecnico
                                    Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)

                                Else
                                    ' j only counts the siblings while MyNextNode walks them. The
                                    ' scan does not stop at a match, so if two children share an
                                    ' ID, the last one is chosen. Children whose type is missing
                                    ' from the result are left in place.
                                    For j As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If CType(MyNextNode.Tag.SIDTipoGruppoSupporto1, Guid) = SIDTipoGruppoSupporto1 Then
                                            NodoTrovato = True
                                            Nodo = MyNextNode
                                            ' Refreshes the text of a child that already exists.
                                            ' Example: children Alfa (G1) and Beta (G2) plus a row
                                            ' G2 "Beta2" give a renamed second child and no new
                                            ' node.
                                            Nodo.Text = DescrizioneTipoGruppoSupporto1
                                        End If
                                        MyNextNode = MyNextNode.NextNode
                                    Next

                                    ' No child carries this ID, so a new TipoGruppoSupporto1 node
                                    ' is appended with the connection data and the three IDs its
                                    ' own children will need.
                                    If Not NodoTrovato Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto1)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDTecnico = SIDTecnico
                                        Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)

                                    End If

                                End If

                                ' Nodo is now either the matched child or the one just added. An
                                ' expanded child is reloaded in full; a collapsed child goes
                                ' through the PrimoValore loader of the next level.
                                If (Nodo.IsExpanded) Then
                                    CaricaTecniciTipiGruppoSupporto2_350(Nodo)
                                Else
                                    CaricaTecniciTipiGruppoSupporto2_350PrimoValore(Nodo)
                                End If

                            End While
                        End If

                        ' Closed here so the reader is released before the Finally block runs;
                        ' closing it again in Finally does no harm.
                        .Close()

                    End With

                Else

                    ' A failed main query is shown as a red denied child with the
                    ' IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO image, and no other children are
                    ' added.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)

                End If

            End If

        Else

            ' Only a failed Connection.Open reaches here; the exception text is appended to the
            ' localized message.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErroreSQL, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If
        Finally
            ' MyDataReader is still Nothing if no query ran, so the check avoids a call on an
            ' unset reader.
            If Not MyDataReader Is Nothing Then MyDataReader.Close()
            Connessione.Close()

        ' Hides the bar only if this method showed it.
        If (Configurazione) Then
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Pairs with BeginUpdate at the start, so the tree redraws once with all the changes.
        Me.Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same query as the full loader but uses only the first row, which is the type whose
    ''' description sorts first. It adds or updates that one child and nothing else. Any child left
    ''' under the parent makes the TreeView draw an expand marker. This variant does not flag the
    ''' parent as opened, remove denied children, show a cursor or progress bar, or load deeper
    ''' levels.
    ''' </summary>
    Private Sub CaricaTecniciTipiGruppoSupporto1_350PrimoValore(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String = ""
        Dim NomeDataBase As String = ""
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim i As Integer
        Dim NodoTrovato As Boolean
        Dim SIDTecnico As Guid
        Dim SIDOrganizzazione As Guid
        Dim SP As SP

        SP = New SP(Me.ConnectionTimeOut_internal)
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDTecnico = NodoPadre.Tag.SIDTecnico
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim MyDataReader As SqlDataReader = Nothing
        Dim ErroreSQL As Boolean = False
        Dim MessaggioErroreSQL As String = ""
        Dim Sql As String
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String

        ' Opens its own connection from the parent's server and database; a failure sets ErroreSQL
        ' and leads to the MsgBox below.
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreSQL = True
            MessaggioErroreSQL = ex.Message
        End Try

        If Not ErroreSQL Then

            ' Must select the same columns in the same order as the full loader, since the row is
            ' read by ordinal.
            Sql = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
            Sql &= "   QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
            Sql &= "   QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 as SIDTipoGruppoSupporto1,"
            Sql &= "   TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1 as DescrizioneTipoGruppoSupporto1"
            Sql &= " from QueryRentadorTecniciComponenti"
            Sql &= " inner join Organizzazioni"
            Sql &= "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            Sql &= " inner join TipiGruppoSupporto1"
            Sql &= "   on (QueryRentadorTecniciComponenti.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
            Sql &= "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1)"
            Sql &= " where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
            Sql &= "   and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= " order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"

            ' The IDs are bound as Guid parameters, as in the full loader.
            Comando = New SqlCommand(Sql, Connessione)
            Comando.Parameters.AddWithValue("@SIDTecnico", SIDTecnico)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)

            Try
                MyDataReader = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreSQL = True
                MessaggioErroreSQL = ex.Message
            End Try

            If Not ErroreSQL Then

                With MyDataReader

                    ' With no matching rows, no child is added and the parent is left as it was.
                    If .HasRows Then

                        ' Reads a single row; any further rows are discarded when the reader
                        ' closes.
                        .Read()
                        SIDTecnico = .GetGuid(0)
                        SIDOrganizzazione = .GetGuid(1)
                        SIDTipoGruppoSupporto1 = .GetGuid(2)
                        ' The system type ID gets the localized Predefinito suffix, as in the full
                        ' loader.
                        If SIDTipoGruppoSupporto1 = FunzioniRentador.GUID_SISTEMA Then
                            DescrizioneTipoGruppoSupporto1 = Trim(.GetString(3)) & " (" & My.Resources.Predefinito & ")"
                        Else
                            DescrizioneTipoGruppoSupporto1 = Trim(.GetString(3))
                        End If

                        Dim MyNextNode As TreeNode = NodoPadre.FirstNode

                        NodoTrovato = False

                        ' With no children, the first row becomes the parent's first child.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto1)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDTecnico = SIDTecnico
                            Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                            Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)

                        Else
                            ' Walks every sibling without stopping, matching by type ID and
                            ' refreshing the text of any child that matches.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If CType(MyNextNode.Tag.SIDTipoGruppoSupporto1, Guid) = SIDTipoGruppoSupporto1 Then
                                    NodoTrovato = True
                                    Nodo = MyNextNode
                                    Nodo.Text = DescrizioneTipoGruppoSupporto1
                                End If
                                MyNextNode = MyNextNode.NextNode
                            Next

                            ' Adds the first type only when no existing child already carries its
                            ' ID, so repeated calls do not add duplicates.
                            If Not NodoTrovato Then
                                Nodo = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoGruppoSupporto1)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDTecnico = SIDTecnico
                                Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                Nodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1)

                            End If

                        End If

                    End If

                    .Close()

                End With

            Else

                ' A failed query leaves a red denied child in place of the type node.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)

            End If

        Else

            ' Reached only when the connection could not be opened.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErroreSQL, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If
        Finally
            ' Releases the reader if one was created and always closes the connection, even when
            ' the code above throws.
            If Not MyDataReader Is Nothing Then MyDataReader.Close()
            Connessione.Close()
        End Try

    End Sub

End Class
