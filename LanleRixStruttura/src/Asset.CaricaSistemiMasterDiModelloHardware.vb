' Loads into a tree node the hardware models whose accessory list contains the node's own model,
' reading them from SQL Server. The only method takes its connection data and the accessory's four
' SID values from the parent node's late-bound Tag, then removes leftover placeholder children and
' opens a connection. When a progress bar is set it first runs a count query to size the bar. It
' then runs the list query, and each row either refreshes a matching child or adds a new one.
' Albero.BeginUpdate and the hourglass cursor are paired with EndUpdate and the default cursor on
' the normal path and on the rethrow path.
Imports System.Data.SqlClient

Imports LanleRix
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports LanleRix.Forms


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl




    ''' <summary>
    ''' NodoPadre is passed ByRef but never reassigned; only its children and Tag are changed. Child
    ''' nodes whose master no longer appears in the query result are not removed, because only
    ''' placeholder nodes are deleted below.
    ''' </summary>
    Private Sub CaricaSistemiMasterDiModelloHardware(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim NodoFiglio As New System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim appoggio As Long
        Dim NumeroNodo As Long
        Dim NumeroUltimoNodo As Long
        Dim EstensioneProprietariPresente As Boolean
        Dim NodoConFigli As System.Windows.Forms.TreeNode
        Dim Server As System.Data.SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim ExecuteReaderOK As Boolean
        Dim TrovatoRecord As Boolean
        Dim Lettore As System.Data.SqlClient.SqlDataReader = Nothing
        Dim Errato As Boolean = False
        Dim Sql As String = ""
        Dim SP As StoredProcedures.SP
        Dim SIDOrganizzazione As Guid
        Dim SIDTipoHardware As Guid
        Dim SIDProduttoreHardware As Guid
        Dim SIDModelloHardware As Guid
        Dim Descrizione As String, SizeIterations As Integer
        Dim DescrizioneTipoHardware As String
        Dim DescrizioneProduttore As String
        Dim DescrizioneModello As String
        Dim PartNumber As String
        Dim SIDTipoHardwareMaster As Guid
        Dim SIDProduttoreHardwareMaster As Guid
        Dim SIDModelloHardwareMaster As Guid
        Dim CodiceIcona As Integer
        Dim RecordTotali As Long
        Dim CheckProgressBar As Boolean

        ' The node is flagged as opened before any database work, so it stays flagged even when
        ' the connection or a query fails later on.
        NodoPadre.Tag.NodoAperto = True

        ' Must be matched by MostraCursoreDefault on every exit; both the final lines and the
        ' Catch block that rethrows raise it.
        RaiseEvent MostraCursoreClessidra()

        Albero.BeginUpdate()

        ' Tag is Object, so these reads are late-bound and fail at run time if the parent's Tag
        ' lacks these members.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' SP is used here only to build the connection string from server and database names.
        SP = New StoredProcedures.SP(ConnectionTimeOut_internal)
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
        SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
        SIDModelloHardware = NodoPadre.Tag.SIDModelloHardware

        ' Removes children tagged NonDefinito or MESSAGGIO_DI_CARICAMENTO, such as a loading
        ' message or an earlier access-denied node, before real rows are added.
        If NodoPadre.FirstNode Is Nothing Then
            ' non ci sono nodi figli
        Else
            ' ci sono nodi figli
            NodoConFigli = NodoPadre.FirstNode
            ' The loop runs once per child present at the start. It walks by NextNode rather than
            ' by index because each Remove shifts the indices of the remaining nodes.
            NumeroUltimoNodo = NodoPadre.LastNode.Index
            For appoggio = NodoPadre.FirstNode.Index To NumeroUltimoNodo
                NodoFiglio = NodoConFigli
                If appoggio = NumeroUltimoNodo Then
                    ' è l'ultimo
                Else
                    ' The pointer moves on before NodoFiglio may be removed, because NextNode must
                    ' be read while the node is still in the collection. With children Loading, A
                    ' and B, the first pass removes Loading with the pointer already on A. The
                    ' last pass does not advance, since there is no next node.
                    NodoConFigli = NodoConFigli.NextNode
                End If
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.NonDefinito OrElse NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.MESSAGGIO_DI_CARICAMENTO Then
                    ' erroneamente inserito
                    NodoFiglio.Remove()
                Else
                End If
            Next appoggio
        End If

        ' Sql doubles as the holder of the exception text, which the message box shows when Open
        ' fails.
        Server = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Server.Open()
        Catch ex As System.Exception
            Errato = True
            Sql = ex.Message
        End Try
        If Errato = False Then

            ' Without a progress bar the count query is skipped entirely and Errato stays False,
            ' so the list query still runs.
            If ProgressBarCaricamentoDati_internal Is Nothing Then
                CheckProgressBar = False
                Errato = False
            Else
                CheckProgressBar = True

                ProgressBarCaricamentoDati_internal.Visible = True

                ' The count uses the same accessory join and the same four filters as the list
                ' query, but without the TipiHardware and ProduttoriHardware joins.
                Sql = "Select count(*) as NumeroRecord"
                Sql &= " from ModelliHardware"
                Sql &= " inner join ModelliHardwareAccessori"
                Sql &= "   on ModelliHardware.SIDOrganizzazione = ModelliHardwareAccessori.SIDOrganizzazione"
                Sql &= "   and ModelliHardware.SIDTipoHardware = ModelliHardwareAccessori.SIDTipoHardware"
                Sql &= "   and ModelliHardware.SIDProduttoreHardware = ModelliHardwareAccessori.SIDProduttoreHardware"
                Sql &= "   and ModelliHardware.SIDModelloHardware = ModelliHardwareAccessori.SIDModelloHardware"
                Sql &= " where ModelliHardwareAccessori.SIDOrganizzazione = @SIDOrganizzazione"
                Sql &= "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = @SIDTipoHardware"
                Sql &= "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = @SIDProduttoreHardware"
                Sql &= "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = @SIDModelloHardware"

                ' The SID values are passed as parameters, not concatenated, so the same four
                ' AddWithValue calls are repeated for the second command.
                Comando = New SqlCommand(Sql, Server)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
                Comando.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
                Comando.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)
                Try
                    Lettore = Comando.ExecuteReader()
                    ExecuteReaderOK = True
                Catch ex As System.Exception
                    ExecuteReaderOK = False
                    Errato = True
                    Sql = ex.Message
                End Try
                If Errato = False Then
                    With Lettore
                        If .HasRows = True Then

                            .Read()
                            ' count(*) is returned by SQL Server as int, hence GetInt32; a count
                            ' query always yields one row, so the Else branch is only a fallback.
                            RecordTotali = .GetInt32(0)

                            ProgressBarCaricamentoDati_internal.Maximum = RecordTotali
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the second command runs on the same
                        ' connection, because SqlClient allows only one open reader per connection
                        ' unless MARS is enabled.
                        .Close()
                    End With
                Else
                    ' A failed count query adds a red access-denied child with the
                    ' DOCUMENTO_VIETATO icon. Errato stays True, so the list query below is
                    ' skipped.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = System.Drawing.Color.Red
                    ' The NonDefinito tag marks this node for removal by the cleanup loop on the
                    ' next load.
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NonDefinito)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                End If
            End If
            If Errato = False Then
                If CheckProgressBar = True Then
                    ' appoggio is reused here as the count of rows read, starting from zero.
                    appoggio = 0
                    ProgressBarCaricamentoDati_internal.Value = appoggio
                Else
                End If

                ' Selects models that list the parent's model as an accessory: the WHERE clause
                ' filters on the accessory columns of ModelliHardwareAccessori, while the joins
                ' match the master model's own SID columns.
                Sql = "Select ModelliHardware.SIDTipoHardware,"
                Sql &= " ModelliHardware.SIDProduttoreHardware,"
                Sql &= " ModelliHardware.SIDModelloHardware,"
                Sql &= " TipiHardware.DescrizioneTipoHardware,"
                Sql &= " ProduttoriHardware.DescrizioneProduttore,"
                Sql &= " ModelliHardware.DescrizioneModello,"
                Sql &= " ModelliHardware.PartNumber"
                Sql &= " from ModelliHardware"
                Sql &= " inner join TipiHardware"
                Sql &= "   on ModelliHardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
                Sql &= "   and ModelliHardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
                Sql &= " inner join ProduttoriHardware"
                Sql &= "   on ModelliHardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
                Sql &= "   and ModelliHardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
                Sql &= "   and ModelliHardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"

                Sql &= " inner join ModelliHardwareAccessori"
                Sql &= "   on ModelliHardware.SIDOrganizzazione = ModelliHardwareAccessori.SIDOrganizzazione"
                Sql &= "   and ModelliHardware.SIDTipoHardware = ModelliHardwareAccessori.SIDTipoHardware"
                Sql &= "   and ModelliHardware.SIDProduttoreHardware = ModelliHardwareAccessori.SIDProduttoreHardware"
                Sql &= "   and ModelliHardware.SIDModelloHardware = ModelliHardwareAccessori.SIDModelloHardware"

                Sql &= " where ModelliHardwareAccessori.SIDOrganizzazione = @SIDOrganizzazione"
                Sql &= "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = @SIDTipoHardware"
                Sql &= "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = @SIDProduttoreHardware"
                Sql &= "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = @SIDModelloHardware"


                ' The order only affects nodes added in this pass; existing children keep their
                ' current position in the tree.
                Sql &= " order by TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore,"
                Sql &= "   ModelliHardware.DescrizioneModello, ModelliHardware.PartNumber"

                Comando = New SqlCommand(Sql, Server)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
                Comando.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
                Comando.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)
                Try
                    Lettore = Comando.ExecuteReader()
                    ExecuteReaderOK = True
                Catch ex As System.Exception
                    ExecuteReaderOK = False
                    Errato = True
                    Sql = ex.Message
                End Try

                ' Errato can only be True here because this command failed, since the branch above
                ' already required it to be False.
                If Errato = False Then
                    With Lettore
                        If .HasRows = True Then

                            ' Any exception while reading rows is caught so that the reader, the
                            ' connection, the progress bar, the tree update and the cursor are
                            ' restored before it is rethrown to the caller.
                            Try
                            While .Read()
                                ' --- LEGGE I VALORI DEL DATA READER E LI ASSEGNA ALLE VARIABILI

                                If CheckProgressBar = True Then
                                    appoggio = appoggio + 1
                                    ' This guard keeps Value within Maximum even if the list query
                                    ' returns more rows than the count reported, since
                                    ' ProgressBar.Value throws when set above Maximum.
                                    If appoggio <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = appoggio
                                    Else
                                    End If
                                Else
                                End If


                                ' These three columns identify the master model and set it apart
                                ' from the accessory SIDs taken from the parent.
                                SIDTipoHardwareMaster = .GetGuid(0)
                                SIDProduttoreHardwareMaster = .GetGuid(1)
                                SIDModelloHardwareMaster = .GetGuid(2)

                                ' GetString throws on a NULL column; that exception reaches the
                                ' Catch block below.
                                DescrizioneTipoHardware = Trim(.GetString(3))
                                DescrizioneProduttore = Trim(.GetString(4))
                                DescrizioneModello = Trim(.GetString(5))
                                PartNumber = Trim(.GetString(6))


                                ' The icon index is resolved once per row from the master's
                                ' hardware type, not from the accessory's type.
                                CodiceIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, NodoPadre.Tag.SIDOrganizzazione, SIDTipoHardwareMaster)


                                NodoConFigli = NodoPadre.FirstNode
                                TrovatoRecord = False
                                If NodoPadre.FirstNode Is Nothing = True Then
                                    ' The label is type, maker and model joined by spaces, with
                                    ' the part number in brackets only when it is not blank. For
                                    ' example, Printer ACME X1 with part number P-9 gives "Printer
                                    ' ACME X1 (P-9)".
                                    Descrizione = DescrizioneTipoHardware & " " & DescrizioneProduttore & " " & DescrizioneModello
                                    If Trim(PartNumber) = "" Then
                                    Else
                                        Descrizione &= " (" & PartNumber & ")"
                                    End If
                                    NodoFiglio = NodoPadre.Nodes.Add(Descrizione)
                                    ' The new child's Tag gets the parent's connection data and
                                    ' accessory SIDs plus the master SIDs. These six SIDs are what
                                    ' the matching loop compares when the node is reloaded.
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardwareAccessorioInternoMaster)
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                    NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoFiglio.Tag.SIDTipoHardware = SIDTipoHardware
                                    NodoFiglio.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                                    NodoFiglio.Tag.SIDModelloHardware = SIDModelloHardware

                                    NodoFiglio.Tag.SIDTipoHardwareMaster = SIDTipoHardwareMaster
                                    NodoFiglio.Tag.SIDProduttoreHardwareMaster = SIDProduttoreHardwareMaster
                                    NodoFiglio.Tag.SIDModelloHardwareMaster = SIDModelloHardwareMaster

                                    NodoFiglio.ImageIndex = CodiceIcona
                                    NodoFiglio.SelectedImageIndex = CodiceIcona
                                Else
                                    ' Reached whenever the parent already has children, including
                                    ' children added earlier in this same pass.
                                    For NumeroNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' The first three SIDs are copied from the parent into
                                        ' each child, so a match depends in practice on the master
                                        ' SIDs. The comparison uses And, not AndAlso, so all six
                                        ' late-bound reads run for every child.
                                        If NodoConFigli.Tag.SIDTipoHardware = SIDTipoHardware And NodoConFigli.Tag.SIDProduttoreHardware = SIDProduttoreHardware And NodoConFigli.Tag.SIDModelloHardware = SIDModelloHardware And NodoConFigli.Tag.SIDTipoHardwareMaster = SIDTipoHardwareMaster And NodoConFigli.Tag.SIDProduttoreHardwareMaster = SIDProduttoreHardwareMaster And NodoConFigli.Tag.SIDModelloHardwareMaster = SIDModelloHardwareMaster Then
                                            ' The loop does not exit on a match, so every matching
                                            ' child gets its text and icon refreshed.
                                            TrovatoRecord = True

                                            NodoFiglio = NodoConFigli
                                            Descrizione = DescrizioneTipoHardware & " " & DescrizioneProduttore & " " & DescrizioneModello
                                            If Trim(PartNumber) = "" Then
                                            Else
                                                Descrizione &= " (" & PartNumber & ")"
                                            End If
                                            NodoFiglio.Text = Descrizione
                                            NodoFiglio.ImageIndex = CodiceIcona
                                            NodoFiglio.SelectedImageIndex = CodiceIcona
                                        Else
                                        End If
                                        ' NextNode is Nothing after the last child, but the loop
                                        ' ends at the last index before it is used again.
                                        NodoConFigli = NodoConFigli.NextNode
                                    Next NumeroNodo
                                    ' No existing child carries this master's SIDs, so a new child
                                    ' is built exactly as in the empty-parent branch above.
                                    If TrovatoRecord = False Then
                                        Descrizione = DescrizioneTipoHardware & " " & DescrizioneProduttore & " " & DescrizioneModello
                                        If Trim(PartNumber) = "" Then
                                        Else
                                            Descrizione &= " (" & PartNumber & ")"
                                        End If
                                        NodoFiglio = NodoPadre.Nodes.Add(Descrizione)
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardwareAccessorioInternoMaster)
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                        NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoFiglio.Tag.SIDTipoHardware = SIDTipoHardware
                                        NodoFiglio.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                                        NodoFiglio.Tag.SIDModelloHardware = SIDModelloHardware

                                        NodoFiglio.Tag.SIDTipoHardwareMaster = SIDTipoHardwareMaster
                                        NodoFiglio.Tag.SIDProduttoreHardwareMaster = SIDProduttoreHardwareMaster
                                        NodoFiglio.Tag.SIDModelloHardwareMaster = SIDModelloHardwareMaster

                                        NodoFiglio.ImageIndex = CodiceIcona
                                        NodoFiglio.SelectedImageIndex = CodiceIcona
                                    Else
                                    End If
                                End If

                            End While
                            Catch
                                .Close()
                                Server.Close()
                                If CheckProgressBar = True Then
                                    ProgressBarCaricamentoDati_internal.Visible = False
                                End If
                                Albero.EndUpdate()
                                RaiseEvent MostraCursoreDefault()
                                Throw
                            End Try

                        Else
                        End If
                        ' Closes the reader on both the rows and no-rows paths.
                        .Close()
                    End With
                Else
                    ' A failed list query adds a red access-denied child with a different icon key
                    ' than the one used when the count query fails.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = System.Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NonDefinito)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
            End If

            ' Reached on every path where Open succeeded, including the ones that added an
            ' access-denied node.
            Server.Close()

        Else
            ' Only a failed Open leads here, so Sql holds that exception's message. The return
            ' value of MsgBox is not used.
            Dim Vuoto As Object = MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Sql, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        ' CheckProgressBar stays False when Open failed, so the bar is touched only if it was
        ' shown earlier.
        If CheckProgressBar = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        Else
        End If

        ' Ends the batch update that began before the cleanup loop, letting the tree repaint once
        ' with all changes.
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
    End Sub


End Class
