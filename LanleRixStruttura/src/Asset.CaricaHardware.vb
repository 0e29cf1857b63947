' Fills a tree node with one child per hardware item read from SQL Server, for the organization
' and SIDPostazione stored in the parent node's Tag, and picks one of two loaders for organization
' nodes based on the database version. CaricaHardware reads the server, database and version from
' the parent's Tag and removes that parent's placeholder children. It then opens a connection,
' optionally counts rows to size a progress bar, and builds a query whose filter, joins and
' ordering depend on the postazione, a sort switch and the schema version. Each result row either
' refreshes an existing child with the same SIDHardware or adds a new one. A Finally block always
' closes the connection, hides the progress bar, ends the tree update and restores the cursor.
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.IconeHardware.Icone
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Loads or refreshes the hardware children of NodoPadre and selects the child whose
    ''' SIDHardware matches NodoEspandi's Tag, if one is given. Node Tags are used late-bound, so
    ''' every Tag property read or written here is resolved at run time, and a Tag missing one of
    ''' these members fails only at that point.
    ''' </summary>
    Public Sub CaricaHardware(ByRef NodoPadre As System.Windows.Forms.TreeNode,
                              ByVal NodoEspandi As System.Windows.Forms.TreeNode)


        ' Reused for every node touched: first the child being inspected during cleanup, then each
        ' access-denied or hardware node added or refreshed.
        Dim NodoCorrente As New System.Windows.Forms.TreeNode
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version

        Dim NodoIniziale As System.Windows.Forms.TreeNode
        ' Index bounds are captured once before the loops run, so removing or adding children does
        ' not change how many iterations a loop makes.
        Dim IndiceNodoIniziale As Long
        Dim IndiceNodoFinale As Long
        Dim IndiceNodo As Long
        Dim IndiceNodoRicerca As Long
        Dim FlagNodoTrovato As Boolean

        ' Used here only to build the connection string from the server and database names, with
        ' the control's connection timeout.
        Dim SP As LanleRix.StoredProcedures.SP =
                New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim NomeServer As String
        Dim NomeDataBase As String

        Dim Connection As SqlConnection
        Dim Command As SqlCommand
        Dim DataReader As SqlDataReader

        ' Errors are recorded in these flags and in MessaggioErrore instead of propagating, so
        ' later steps can decide whether to show a message box or a red access-denied node.
        Dim GestioneErroreConnessione As Boolean
        Dim GestioneErroreDataReader As Boolean

        Dim MessaggioErrore As String
        Dim SqlStr As String
        Dim SIDOrganizzazione As Guid

        Dim SIDHardware As Guid
        Dim SIDTipoHardware As Guid
        Dim StringaOggettoHardware As String


        Dim IndiceImage As Integer


        ' Set from count(*) and used only as the progress bar's Maximum.
        Dim NumeroRecord As Long

        Dim FlagUsaProgressBar As Boolean


        ' Set before any database work, so the parent counts as opened even when the connection or
        ' a query later fails.
        NodoPadre.Tag.NodoAperto = True

        'Segnalazione in barra di stato
        RaiseEvent MostraCursoreClessidra()

        ' Suspends tree repainting while many nodes change; the matching EndUpdate is in the
        ' Finally block, so the tree resumes drawing even if an exception escapes.
        Albero.BeginUpdate()
        ' The Finally of this Try owns all cleanup: closing the connection, hiding the progress
        ' bar, EndUpdate and the default-cursor event.
        Try


        ' The parent's Tag must already carry the connection context; it is copied into every new
        ' child so those children can load their own data later.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Removes only children whose node type is 1, which is the value the access-denied
        ' placeholders below are built with. Hardware children from an earlier load are kept and
        ' refreshed in place further down.
        If NodoPadre.FirstNode IsNot Nothing Then
            'distruggimi i figli
            NodoIniziale = NodoPadre.FirstNode
            IndiceNodoIniziale = NodoPadre.FirstNode.Index
            IndiceNodoFinale = NodoPadre.LastNode.Index
            For IndiceNodo = IndiceNodoIniziale To IndiceNodoFinale

                ' The next sibling is taken before the current node may be removed, so removal
                ' does not break the walk. Example: children A(type 1), B, C(type 1) give indices
                ' 0 to 2; A is removed, B stays, C is removed.
                NodoCorrente = NodoIniziale
                ' On the last index there is no sibling to move to, so the pointer is left where
                ' it is.
                If IndiceNodo <> IndiceNodoFinale Then
                    NodoIniziale = NodoIniziale.NextNode
                End If

                If NodoCorrente.Tag.TipoNodo = CType(1, TipoNodoAlberoStruttura) Then
                    NodoCorrente.Remove()
                End If
            Next
        End If

        'Apertura connessione
        Connection = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' An exception from Open is caught and recorded, so the rest of the method runs only when
        ' the connection actually opened.
        Try
            Connection.Open()
        Catch ex As Exception
            GestioneErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try

        If Not GestioneErroreConnessione Then
            ' The progress bar is optional. When it is set, a separate count query sizes it before
            ' the real load begins.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                FlagUsaProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                'conta il numero dei record
                SqlStr = "Select count(*) as NumeroRecord"
                SqlStr = SqlStr & " from Hardware"
                SqlStr = SqlStr & " where SIDOrganizzazione = @SIDOrganizzazione"
                SqlStr = SqlStr & "   and SIDPostazione = @SIDPostazione"

                Command = New System.Data.SqlClient.SqlCommand(SqlStr, Connection)
                Command.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                Command.Parameters.AddWithValue("@SIDPostazione", NodoPadre.Tag.SIDPostazione)
                Try
                    ' A failure here leaves GestioneErroreDataReader True, which skips the main
                    ' query and adds the red access-denied child instead.
                    DataReader = Command.ExecuteReader()
                Catch ex As Exception
                    GestioneErroreDataReader = True
                    MessaggioErrore = ex.Message
                End Try
                If Not GestioneErroreDataReader Then
                    With DataReader
                        If .HasRows Then
                            .Read()
                            ' count(*) comes back as a SQL int, so it is read with GetInt32 and
                            ' then widened to Long.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the same connection runs the main
                        ' command, because a SqlConnection allows only one open reader unless
                        ' multiple active result sets are enabled.
                        .Close()
                    End With
                Else
                    ' Placeholder child shown in red with the forbidden icon. Its node type of 1
                    ' makes the cleanup step at the top remove it on the next load.
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoCorrente.ForeColor = System.Drawing.Color.Red
                    NodoCorrente.Tag = New TipoNodo(1)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
            Else
                FlagUsaProgressBar = False
                ' Without a progress bar no count query runs, so the flag is cleared explicitly
                ' and the main load proceeds.
                GestioneErroreDataReader = False
            End If

            If Not GestioneErroreDataReader Then

                ' Counting restarts at 0; IndiceNodo is reused here as the progress counter, not
                ' as a tree index.
                If FlagUsaProgressBar Then
                    IndiceNodo = 0
                    ProgressBarCaricamentoDati_internal.Value = IndiceNodo
                End If

                ' The GUID_POSTAZIONE_SCARICO_250 postazione gets a query filtered by the year in
                ' @AnnoScaricamento. Every other postazione just lists its own hardware.
                Select Case NodoPadre.Tag.SIDPostazione
                    Case GUID_POSTAZIONE_SCARICO_250

                        ' Schemas older than 2.5.6 take the move year from the
                        ' StoricoTrasferimenti join. From 2.5.6 on, it comes from
                        ' dbo.FNHardwareLastMove. Example: 2.5.5 uses the join, while 2.5.6 and
                        ' 3.0 use the function.
                        If VersioneDataBase < New Version(2, 5, 6) Then

                            ' distinct collapses duplicate rows that the join with
                            ' StoricoTrasferimenti produces when one item has several matching
                            ' transfer records in the same year, for example two moves into this
                            ' postazione within one year.
                            SqlStr = "select distinct Hardware.SIDOrganizzazione, Hardware.SIDPostazione,"
                            SqlStr = SqlStr & "   Hardware.SIDHardware, Hardware.SIDTipoHardware,"
                            SqlStr = SqlStr & "   Hardware.DescrizioneHardware, Hardware.NomeNetBIOS"
                            ' The type, producer and model columns and joins are added only when
                            ' ordering by them. Because these are inner joins, hardware without a
                            ' matching type, producer or model row is left out while the switch is
                            ' on.
                            If SwOrdinaHardwarePerTipoProduttoreModello Then
                                SqlStr = SqlStr & "   ,TipiHardware.DescrizioneTipoHardware,"
                                SqlStr = SqlStr & "   ProduttoriHardware.DescrizioneProduttore,"
                                SqlStr = SqlStr & "   ModelliHardware.DescrizioneModello"
                            End If
                            SqlStr = SqlStr & " from Hardware"
                            SqlStr = SqlStr & " inner join StoricoTrasferimenti"
                            SqlStr = SqlStr & "   on Hardware.SIDOrganizzazione = StoricoTrasferimenti.SIDOrganizzazione"
                            SqlStr = SqlStr & "   and Hardware.SIDHardware = StoricoTrasferimenti.SIDHardware"
                            If SwOrdinaHardwarePerTipoProduttoreModello Then
                                SqlStr = SqlStr & " inner join TipiHardware"
                                SqlStr = SqlStr & "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
                                SqlStr = SqlStr & "     and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
                                SqlStr = SqlStr & " inner join ProduttoriHardware"
                                SqlStr = SqlStr & "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
                                SqlStr = SqlStr & "     and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
                                SqlStr = SqlStr & "     and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
                                SqlStr = SqlStr & " inner join ModelliHardware"
                                SqlStr = SqlStr & "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                                SqlStr = SqlStr & "     and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                                SqlStr = SqlStr & "     and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                                SqlStr = SqlStr & "     and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
                            End If
                            SqlStr = SqlStr & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
                            ' The postazione is matched against the constant's string form inside
                            ' the SQL text, not through a parameter. The transfer must also have
                            ' this postazione as its destination.
                            SqlStr = SqlStr & "   and Hardware.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            SqlStr = SqlStr & "   and StoricoTrasferimenti.SIDPostazioneA = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            ' Keeps only items whose matching transfer happened in the requested
                            ' year; the parameter value is bound later from the parent's Tag.
                            SqlStr = SqlStr & "   and year(StoricoTrasferimenti.DataModifica) = @AnnoScaricamento"
                            If SwOrdinaHardwarePerTipoProduttoreModello Then
                                SqlStr = SqlStr & " order by TipiHardware.DescrizioneTipoHardware,"
                                SqlStr = SqlStr & "   ProduttoriHardware.DescrizioneProduttore,"
                                SqlStr = SqlStr & "   ModelliHardware.DescrizioneModello,"
                                SqlStr = SqlStr & "   Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
                            Else
                                ' Without the sort switch this branch orders only by NomeNetBIOS,
                                ' unlike the general case, which orders by description first.
                                SqlStr = SqlStr & " order by Hardware.NomeNetBiOS"
                            End If
                        Else

                            ' Same columns and joins as the older branch, but without
                            ' StoricoTrasferimenti. The year filter instead applies to each item's
                            ' last move as returned by dbo.FNHardwareLastMove.
                            SqlStr = "select distinct Hardware.SIDOrganizzazione, Hardware.SIDPostazione,"
                            SqlStr = SqlStr & "   Hardware.SIDHardware, Hardware.SIDTipoHardware,"
                            SqlStr = SqlStr & "   Hardware.DescrizioneHardware, Hardware.NomeNetBIOS"
                            If SwOrdinaHardwarePerTipoProduttoreModello Then
                                SqlStr = SqlStr & "   ,TipiHardware.DescrizioneTipoHardware,"
                                SqlStr = SqlStr & "   ProduttoriHardware.DescrizioneProduttore,"
                                SqlStr = SqlStr & "   ModelliHardware.DescrizioneModello"
                            End If
                            SqlStr = SqlStr & " from Hardware"
                            If SwOrdinaHardwarePerTipoProduttoreModello Then
                                SqlStr = SqlStr & " inner join TipiHardware"
                                SqlStr = SqlStr & "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
                                SqlStr = SqlStr & "     and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
                                SqlStr = SqlStr & " inner join ProduttoriHardware"
                                SqlStr = SqlStr & "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
                                SqlStr = SqlStr & "     and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
                                SqlStr = SqlStr & "     and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
                                SqlStr = SqlStr & " inner join ModelliHardware"
                                SqlStr = SqlStr & "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                                SqlStr = SqlStr & "     and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                                SqlStr = SqlStr & "     and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                                SqlStr = SqlStr & "     and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
                            End If
                            SqlStr = SqlStr & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
                            SqlStr = SqlStr & "   and Hardware.SIDPostazione = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            ' The function is evaluated per Hardware row inside the WHERE clause,
                            ' so the filter tests only the most recent move of each item.
                            SqlStr = SqlStr & "   and year(dbo.FNHardwareLastMove(Hardware.SIDOrganizzazione, Hardware.SIDHardware)) = @AnnoScaricamento"
                            If SwOrdinaHardwarePerTipoProduttoreModello Then
                                SqlStr = SqlStr & " order by TipiHardware.DescrizioneTipoHardware,"
                                SqlStr = SqlStr & "   ProduttoriHardware.DescrizioneProduttore,"
                                SqlStr = SqlStr & "   ModelliHardware.DescrizioneModello,"
                                SqlStr = SqlStr & "   Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
                            Else
                                SqlStr = SqlStr & " order by Hardware.NomeNetBiOS"
                            End If

                        End If

                    Case Else

                        ' General case with no distinct and no year filter: every hardware item of
                        ' the parent's organization and postazione.
                        SqlStr = "select Hardware.SIDOrganizzazione, Hardware.SIDPostazione,"
                        SqlStr = SqlStr & "   Hardware.SIDHardware, Hardware.SIDTipoHardware,"
                        SqlStr = SqlStr & "   Hardware.DescrizioneHardware, Hardware.NomeNetBIOS"
                        If SwOrdinaHardwarePerTipoProduttoreModello Then
                            SqlStr = SqlStr & "   ,TipiHardware.DescrizioneTipoHardware,"
                            SqlStr = SqlStr & "   ProduttoriHardware.DescrizioneProduttore,"
                            SqlStr = SqlStr & "   ModelliHardware.DescrizioneModello"
                        End If
                        SqlStr = SqlStr & " from Hardware"
                        If SwOrdinaHardwarePerTipoProduttoreModello Then
                            SqlStr = SqlStr & " inner join TipiHardware"
                            SqlStr = SqlStr & "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
                            SqlStr = SqlStr & "     and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
                            SqlStr = SqlStr & " inner join ProduttoriHardware"
                            SqlStr = SqlStr & "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
                            SqlStr = SqlStr & "     and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
                            SqlStr = SqlStr & "     and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
                            SqlStr = SqlStr & " inner join ModelliHardware"
                            SqlStr = SqlStr & "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                            SqlStr = SqlStr & "     and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                            SqlStr = SqlStr & "     and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                            SqlStr = SqlStr & "     and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
                        End If
                        SqlStr = SqlStr & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
                        SqlStr = SqlStr & "   and Hardware.SIDPostazione = @SIDPostazione"
                        If SwOrdinaHardwarePerTipoProduttoreModello Then
                            SqlStr = SqlStr & " order by TipiHardware.DescrizioneTipoHardware,"
                            SqlStr = SqlStr & "   ProduttoriHardware.DescrizioneProduttore,"
                            SqlStr = SqlStr & "   ModelliHardware.DescrizioneModello,"
                            SqlStr = SqlStr & "   Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
                        Else
                            ' The default order is description, then NetBIOS name; with the sort
                            ' switch it is type, producer, model, description and name.
                            SqlStr = SqlStr & " order by Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
                        End If

                End Select


                ' A new command on the same connection, which is still open now that the count
                ' reader has been closed.
                Command = New System.Data.SqlClient.SqlCommand(SqlStr, Connection)
                Command.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
                Command.Parameters.AddWithValue("@SIDPostazione", NodoPadre.Tag.SIDPostazione)
                ' The year parameter is bound only when the chosen SQL text refers to it, which
                ' happens only in the special-postazione branches. The parent's Tag needs
                ' AnnoScaricamento only in that case.
                If SqlStr.Contains("@AnnoScaricamento") Then
                    Command.Parameters.AddWithValue("@AnnoScaricamento", NodoPadre.Tag.AnnoScaricamento)
                End If
                Try
                    ' As with the count query, a failure is recorded and turned into the red
                    ' access-denied child instead of a message box.
                    DataReader = Command.ExecuteReader()
                Catch ex As Exception
                    GestioneErroreDataReader = True
                    MessaggioErrore = ex.Message
                End Try
                If Not GestioneErroreDataReader Then

                    With DataReader
                        If .HasRows Then

                            'reperisci l'elenco
                            While .Read

                                If FlagUsaProgressBar Then
                                    IndiceNodo += 1
                                    ' The bar's Value must stay within Maximum or WinForms throws.
                                    ' If the main query returns more rows than the earlier count,
                                    ' the bar simply stays full.
                                    If IndiceNodo <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = IndiceNodo
                                    End If
                                End If

                                ' Columns 0 to 3 follow the SELECT order: organization,
                                ' postazione, hardware, hardware type.
                                SIDOrganizzazione = .GetGuid(0)
                                .GetGuid(1)
                                SIDHardware = .GetGuid(2)
                                SIDTipoHardware = .GetGuid(3)


                                ' This call computes the display text, which is then read from
                                ' StringaHardwareCorrente. The call must therefore come before
                                ' that property is read for each row.
                                Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(
                                    NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)

                                StringaOggettoHardware = Icone_internal.StringaHardwareCorrente

                                ' Icon index in the dynamic image list for this hardware type; it
                                ' is used for both the normal and the selected state.
                                IndiceImage =
                                    Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(
                                    NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware)

                                ' Lookup state is reset for each row, so every row searches all
                                ' current children from the first one.
                                NodoIniziale = NodoPadre.FirstNode
                                FlagNodoTrovato = False

                                ' With no children yet there is nothing to match, so the node is
                                ' added directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoCorrente = NodoPadre.Nodes.Add(StringaOggettoHardware)
                                    ' New hardware child, created with node type 133. It copies
                                    ' the parent's server, database, configuration, version and
                                    ' location SIDs so its own Tag is self-contained.
                                    NodoCorrente.Tag = New TipoNodo(133)
                                    NodoCorrente.Tag.NomeServer = NomeServer
                                    NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                    NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                    NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoCorrente.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    NodoCorrente.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                    NodoCorrente.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                    NodoCorrente.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                    NodoCorrente.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                    NodoCorrente.Tag.SIDPostazione = NodoPadre.Tag.SIDPostazione
                                    NodoCorrente.Tag.SIDHardware = SIDHardware
                                    NodoCorrente.Tag.SIDTipoHardware = SIDTipoHardware
                                    NodoCorrente.ImageIndex = IndiceImage
                                    NodoCorrente.SelectedImageIndex = IndiceImage
                                Else
                                    'trova il nodo
                                    For IndiceNodoRicerca = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' GUIDs are compared by their string form. The loop has no
                                        ' early exit, so every child with this SIDHardware gets
                                        ' the new text, type and icon, and NodoCorrente ends on
                                        ' the last match.
                                        If NodoIniziale.Tag.SIDHardware.ToString = SIDHardware.ToString Then
                                            FlagNodoTrovato = True
                                            NodoCorrente = NodoIniziale
                                            NodoCorrente.Text = StringaOggettoHardware
                                            NodoCorrente.Tag.SIDTipoHardware = SIDTipoHardware
                                            NodoCorrente.ImageIndex = IndiceImage
                                            NodoCorrente.SelectedImageIndex = IndiceImage
                                        End If
                                        ' Advances by sibling link instead of by index. The index
                                        ' bounds only set how many children are visited.
                                        NodoIniziale = NodoIniziale.NextNode
                                    Next
                                    ' Adds a child only when no existing one has this SIDHardware.
                                    ' Children for hardware that no longer appears in the results
                                    ' are left in place by this method.
                                    If Not FlagNodoTrovato Then
                                        NodoCorrente = NodoPadre.Nodes.Add(StringaOggettoHardware)
                                        NodoCorrente.Tag = New TipoNodo(133)
                                        NodoCorrente.Tag.NomeServer = NomeServer
                                        NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                        NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                        NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoCorrente.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        NodoCorrente.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                        NodoCorrente.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                        NodoCorrente.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                        NodoCorrente.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                        NodoCorrente.Tag.SIDPostazione = NodoPadre.Tag.SIDPostazione
                                        NodoCorrente.Tag.SIDHardware = SIDHardware
                                        NodoCorrente.Tag.SIDTipoHardware = SIDTipoHardware
                                        NodoCorrente.ImageIndex = IndiceImage
                                        NodoCorrente.SelectedImageIndex = IndiceImage
                                    End If
                                End If

                                ' Selecting the node and calling EnsureVisible expands its
                                ' ancestors and scrolls it into view. This is how a caller
                                ' restores the previous selection after a refresh.
                                If NodoEspandi IsNot Nothing Then
                                    If SIDHardware = NodoEspandi.Tag.SIDHardware Then
                                        NodoCorrente.TreeView.SelectedNode = NodoCorrente
                                        NodoCorrente.EnsureVisible()
                                    End If
                                End If

                            End While

                        End If

                        ' Closed here, whether or not rows were returned, before the Finally block
                        ' closes the connection.
                        .Close()

                    End With

                Else

                    ' Same red access-denied placeholder as for a failed count query; the next
                    ' load removes it because its node type is 1.
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoCorrente.ForeColor = System.Drawing.Color.Red
                    NodoCorrente.Tag = New TipoNodo(1)
                    NodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    NodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                End If

            End If

        Else

            ' Only a failed connection produces a message box; query failures are shown in the
            ' tree instead.
            MsgBox(
                My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio &
                ": " & MessaggioErrore, MsgBoxStyle.OkOnly,
                My.Resources.Attenzione)

        End If

        Finally
        ' The guard covers the case where building the connection failed before Connection was
        ' assigned. Close is also reached after the early errors above.
        If Not Connection Is Nothing Then Connection.Close()

        ' The bar is hidden only if this method made it visible, which leaves its state alone when
        ' no bar is configured.
        If FlagUsaProgressBar Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Pairs with BeginUpdate, so the tree redraws once with all additions and updates.
        Albero.EndUpdate()

        'Segnalazione in barra di stato
        RaiseEvent MostraCursoreDefault()
        End Try


    End Sub


    ''' <summary>
    ''' Chooses the organization loader by schema version: below 3.5.0 the 250 variant runs,
    ''' otherwise the 350 one. Example: 3.4.9 loads with the 250 variant, while 3.5.0 and later load
    ''' with the 350 variant.
    ''' </summary>
    Private Sub CaricaOrganizzazioni(ByRef NodoPadre As System.Windows.Forms.TreeNode,
                                     ByVal NodoEspandi As System.Windows.Forms.TreeNode)


        ' VersioneDatabase here and VersioneDataBase elsewhere name the same Tag member, because
        ' Visual Basic late binding matches member names without regard to case.
        If NodoPadre.Tag.VersioneDatabase < New Version(3, 5, 0) Then
            CaricaOrganizzazioni250(NodoPadre, NodoEspandi)
        Else
            CaricaOrganizzazioni350(NodoPadre, NodoEspandi)
        End If


    End Sub


End Class
