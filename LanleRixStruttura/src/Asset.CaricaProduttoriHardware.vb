' Fills a tree node with one child per hardware producer read from the ProduttoriHardware table,
' filtered by the organization and hardware type stored in the parent node's Tag. The method first
' removes placeholder children, then opens a connection built from the server and database names
' in the Tag. When a progress bar is set, it runs a count query to size the bar. It then reads the
' producers ordered by description, updating the child with the same producer id or adding a new
' one, and passes each producer node to a model-loading routine chosen by the database version.
' Tree redraw is suspended with BeginUpdate, and the Finally block closes the connection, hides
' the bar, resumes drawing and raises the event that ends the hourglass cursor started at the
' beginning.
Imports System.Data.SqlClient

Imports LanleRix.Struttura.FunzioniRentador
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.StoredProcedures
Imports LanleRix.Modulistampa
Imports System.Text

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The parent's Tag is used late-bound, so it must expose NodoAperto, NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase, SIDOrganizzazione, SIDTipoHardware and TipoIcona,
    ''' or a runtime error is raised.
    ''' </summary>
    Private Sub CaricaProduttoriHardware(ByRef NodoPadre As TreeNode)
        Dim sSql As String
        Dim NuovoNodo As New TreeNode
        Dim x As Long
        Dim y As Long
        Dim bEsisteGiaNelTree As Boolean
        Dim NodoDaControllare As TreeNode
        Dim cn As SqlConnection
        Dim cm As SqlCommand
        Dim dr As SqlDataReader

        Dim bErrore As Boolean
        Dim bErroreLettura As Boolean
        Dim sDescrizioneErrore As String
        Dim GUID_Produttore As Guid
        Dim DescrizioneProduttore As String
        Dim NumerodiRecordaTrovati As Long

        Dim bControlloBarraAvanzamento As Boolean

        Dim spSP As New SP(ConnectionTimeOut_internal)
        Dim NomeServer As String
        Dim NomeDataBase As String

        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        ' This is set before any database work, so the node counts as opened even when the
        ' connection later fails.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()

        Albero.BeginUpdate()
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'Qui cancello eventuali nodi fittizi in modo da tenere aggiornata la lista in caso di vecchia apertura dell'albero
        If Not NodoPadre.FirstNode Is Nothing Then
            ' The next sibling is saved before the current node may be removed, because a removed
            ' node no longer links to its old siblings. The pass count is fixed from the starting
            ' indexes: with three children (indexes 0 to 2) the loop runs three times, whatever
            ' gets removed.
            NodoDaControllare = NodoPadre.FirstNode
            y = NodoPadre.LastNode.Index
            For x = NodoPadre.FirstNode.Index To y
                NuovoNodo = NodoDaControllare
                'Se è l'ultimo nodo allora non passo al successivo
                If x <> y Then
                    NodoDaControllare = NodoDaControllare.NextNode
                End If
                If NuovoNodo.Tag.TipoNodo = TipoNodoAlberoStruttura.DummyNode Then
                    NuovoNodo.Remove()
                End If
            Next
        End If

        cn = New SqlConnection(spSP.StringaConnessione(NomeServer, NomeDataBase))
        ' A failed open is not thrown; it is recorded in bErrore and sDescrizioneErrore and
        ' reported by the message box in the Else branch at the end.
        Try
            cn.Open()
        Catch ex As Exception
            bErrore = True
            sDescrizioneErrore = ex.Message
        End Try
        Try
        If Not bErrore Then
            ' Without a progress bar the count query is skipped and bErroreLettura stays False, so
            ' the listing below still runs.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                bControlloBarraAvanzamento = True
                ProgressBarCaricamentoDati_internal.Visible = True

                sSql = "Select count(*) as NumeroRecord"
                sSql = sSql & " from ProduttoriHardware"
                sSql = sSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                sSql = sSql & "   and SIDTipoHardware = @SIDTipoHardware"

                cm = New SqlCommand(sSql, cn)
                ' Both ids are sent as their string form and compared by SQL Server against the
                ' columns.
                cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                cm.Parameters.AddWithValue("@SIDTipoHardware", NodoPadre.Tag.SIDTipoHardware.ToString)
                Try
                    dr = cm.ExecuteReader()
                Catch ex As Exception
                    bErroreLettura = True
                    sDescrizioneErrore = ex.Message
                End Try

                If Not bErroreLettura Then
                    With dr
                        If .HasRows Then
                            .Read()
                            ' count(*) comes back as int, hence GetInt32; the count query always
                            ' returns one row, so the Else branch only guards the reader.
                            NumerodiRecordaTrovati = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumerodiRecordaTrovati
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count query leaves a red dummy node and skips the listing entirely.
                    ' Because it is tagged DummyNode, the cleanup loop at the start of the next
                    ' call removes it.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NuovoNodo.ForeColor = Color.Red
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.DummyNode)
                    NuovoNodo.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                    NuovoNodo.ImageIndex = NodoPadre.Tag.TipoIcona
                    NuovoNodo.SelectedImageIndex = NodoPadre.Tag.TipoIcona
                End If
            Else
                bControlloBarraAvanzamento = False
                bErroreLettura = False
            End If
            If Not bErroreLettura Then
                If bControlloBarraAvanzamento Then
                    ' x is reused here as the row counter, starting from zero.
                    x = 0
                    ProgressBarCaricamentoDati_internal.Value = x
                End If

                sSql = "Select SIDProduttoreHardware, DescrizioneProduttore"
                sSql = sSql & " from ProduttoriHardware"
                sSql = sSql & " where SIDOrganizzazione = @SIDOrganizzazione"
                sSql = sSql & "   and SIDTipoHardware = @SIDTipoHardware"
                sSql = sSql & " order by DescrizioneProduttore"

                cm = New SqlCommand(sSql, cn)
                cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                cm.Parameters.AddWithValue("@SIDTipoHardware", NodoPadre.Tag.SIDTipoHardware.ToString)
                Try
                    dr = cm.ExecuteReader()
                Catch ex As Exception
                    bErroreLettura = True
                    sDescrizioneErrore = ex.Message
                End Try

                If Not bErroreLettura Then
                    With dr
                        If .HasRows Then
                            Do While .Read()
                                If bControlloBarraAvanzamento Then
                                    x = x + 1
                                    ' Rows can exceed the earlier count if the table changes
                                    ' between the two queries, and setting Value above Maximum
                                    ' would throw, so the bar just stops at its maximum.
                                    If x <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = x
                                    End If
                                End If
                                GUID_Produttore = .GetGuid(0)
                                DescrizioneProduttore = Trim(.GetString(1))
                                ' The row with the system id is shown with the localized
                                ' "undefined producer" label instead of its stored description.
                                If GUID_Produttore = GUID_SISTEMA Then
                                    DescrizioneProduttore = My.Resources.Produttore_non_definito
                                End If
                                NodoDaControllare = NodoPadre.FirstNode
                                bEsisteGiaNelTree = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    NuovoNodo = NodoPadre.Nodes.Add(DescrizioneProduttore)
                                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Produttore)
                                    NuovoNodo.Tag.NomeServer = NomeServer
                                    NuovoNodo.Tag.NomeDataBase = NomeDataBase
                                    NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NuovoNodo.Tag.VersioneDataBase = VersioneDataBase
                                    NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NuovoNodo.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                                    NuovoNodo.Tag.SIDProduttoreHardware = GUID_Produttore
                                    NuovoNodo.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                                    NuovoNodo.ImageIndex = NodoPadre.Tag.TipoIcona
                                    NuovoNodo.SelectedImageIndex = NodoPadre.Tag.TipoIcona
                                Else
                                    ' Every row scans all current children, comparing producer ids
                                    ' as strings. The scan does not stop at a match, so with
                                    ' duplicate ids the last matching child becomes NuovoNodo.
                                    ' Children left from an earlier load whose producer is no
                                    ' longer returned are kept, not removed.
                                    For y = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoDaControllare.Tag.SIDProduttoreHardware.ToString = GUID_Produttore.ToString Then
                                            bEsisteGiaNelTree = True
                                            NuovoNodo = NodoDaControllare
                                            ' Existing nodes get their text and icon refreshed, so
                                            ' renamed producers show the new description.
                                            NuovoNodo.Text = DescrizioneProduttore
                                            NuovoNodo.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                                            NuovoNodo.ImageIndex = NodoPadre.Tag.TipoIcona
                                            NuovoNodo.SelectedImageIndex = NodoPadre.Tag.TipoIcona
                                        End If
                                        NodoDaControllare = NodoDaControllare.NextNode
                                    Next
                                    ' Only producers not already in the tree are appended, which
                                    ' keeps a reload from duplicating nodes.
                                    If Not bEsisteGiaNelTree Then
                                        NuovoNodo = NodoPadre.Nodes.Add(DescrizioneProduttore)
                                        NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Produttore)
                                        NuovoNodo.Tag.NomeServer = NomeServer
                                        NuovoNodo.Tag.NomeDataBase = NomeDataBase
                                        NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NuovoNodo.Tag.VersioneDataBase = VersioneDataBase
                                        NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NuovoNodo.Tag.SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
                                        NuovoNodo.Tag.SIDProduttoreHardware = GUID_Produttore
                                        NuovoNodo.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                                        NuovoNodo.ImageIndex = NodoPadre.Tag.TipoIcona
                                        NuovoNodo.SelectedImageIndex = NodoPadre.Tag.TipoIcona
                                    End If
                                End If
                                ' The Version comparison picks the loader: for example 2.5.0 uses
                                ' the 250 routine, while 3.0.0 and later use the 300 routine.
                                ' Either routine receives the producer node just found or created.
                                If VersioneDataBase < New Version(3, 0, 0) Then
                                    CaricaModelliHardware250PrimoValore(NuovoNodo)
                                Else
                                    CaricaModelliHardware300PrimoValore(NuovoNodo)
                                End If
                            Loop
                        End If
                        ' The reader is closed whether or not rows came back, freeing the
                        ' connection for the next command.
                        .Close()
                    End With
                Else
                    ' A failed producer query is shown the same way as a failed count, with a red
                    ' dummy node that the next call clears.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NuovoNodo.ForeColor = Color.Red
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.DummyNode)
                    NuovoNodo.Tag.TipoIcona = NodoPadre.Tag.TipoIcona
                    NuovoNodo.ImageIndex = NodoPadre.Tag.TipoIcona
                    NuovoNodo.SelectedImageIndex = NodoPadre.Tag.TipoIcona
                End If
            End If
        Else
            ' Only a connection failure produces a message box; query failures are shown only
            ' through the red dummy node.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & sDescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' The Finally block also runs when an exception escapes the reading loop, so the
        ' connection is closed and the tree is never left in BeginUpdate.
        cn.Close()
        ' The bar is hidden only if this call made it visible.
        If bControlloBarraAvanzamento Then ProgressBarCaricamentoDati_internal.Visible = False
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

End Class
