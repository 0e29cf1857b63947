' Fills a tree node with one child node per row of the TipiFlag3 table for the organization stored
' in that node's Tag. Server, database, configuration and version are read from the parent Tag and
' copied onto each new child Tag, together with the organization and flag SIDs. CaricaTipiFlag3
' reloads the whole list, with an optional progress bar, while tree redraw is suspended and an
' hourglass cursor is requested. CaricaTipiFlag3PrimoValore adds or renames only the row whose
' SIDFlag3 equals GUID_SISTEMA. Both match rows to existing children by SIDFlag3. A failed query
' adds a red ACCESSO_NEGATO node, and a failed connection shows a message box.
Imports System.Text
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports LanleRix.Forms

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Variables "

#End Region

#Region " Funzioni ... "

    ''' <summary>
    ''' Reloads every flag of the parent node's organization under NodoPadre, sorted by description.
    ''' Children already present are kept and renamed when their SIDFlag3 comes back, so those
    ''' TreeNode objects survive a reload.
    ''' </summary>
    Private Sub CaricaTipiFlag3(ByRef NodoPadre As TreeNode)


        Dim NodoFiglio As New TreeNode()
        Dim NuovoNodo As TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version



        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim i As Long
        Dim j As Long

        Dim Trovato As Boolean

        Dim NodoX As TreeNode

        Dim cmd As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim conn As SqlConnection = Nothing

        Dim Errore As Boolean = False
        Dim ErroreAccessoNegato As Boolean = False
        Dim ErroreTesto As String = Nothing
        Dim sSQL As String
        Dim SIDFlag3 As Guid
        Dim DescrizioneFlag3 As String
        Dim NumeroRecord As Long
        Dim Progress As Boolean = False


        ' Set before any database work, so the parent counts as opened even when the connection or
        ' query then fails.
        NodoPadre.Tag.NodoAperto = True

        ' Paired with the MostraCursoreDefault event raised in the Finally, which is reached on
        ' every path that enters the Try.
        RaiseEvent MostraCursoreClessidra()

        ' Every BeginUpdate needs the EndUpdate at the end of this method. It is in the Finally,
        ' so an exception or an early return in between still reaches it.
        Albero.BeginUpdate()
        Try


        ' The parent Tag is read late-bound, so it must expose these members;
        ' ConfigurazioneLanleRix is turned into an Integer first and then into the enum.
        NomeServer = CStr(NodoPadre.Tag.NomeServer)
        NomeDataBase = CStr(NodoPadre.Tag.NomeDataBase)
        ConfigurazioneLanleRix = CType(CInt(NodoPadre.Tag.ConfigurazioneLanleRix), ConfigurazioneLanleRix)
        VersioneDataBase = CType(NodoPadre.Tag.VersioneDataBase, Version)


        'elimino eventuali nodi già presenti
        If Not (NodoPadre.FirstNode Is Nothing) Then
            NuovoNodo = NodoPadre.FirstNode

            ' j is taken once and the walk goes by reference, fetching the next sibling before
            ' removing the current one. Example: children [Flag3 A, PuntoMenù X, Flag3 B] at
            ' indices 0..2; at i=1, X is taken, the walk moves to B, then X is removed; at i=2, B
            ' is still visited.
            j = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To j Step 1
                NodoFiglio = CType(NuovoNodo, TreeNode)
                If i <> j Then NuovoNodo = NuovoNodo.NextNode
                ' Only PuntoMenù children, such as an earlier ACCESSO_NEGATO node, are cleared;
                ' Flag3 children stay and are merged below.
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.PuntoMenù Then NodoFiglio.Remove()
            Next i

        End If


        ' The connection string comes from the SP helper built with ConnectionTimeOut_internal.
        conn = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        ' An open failure is not rethrown: Errore and ErroreTesto carry it to the message box in
        ' the final Else.
        Try
            conn.Open()
        Catch ex As Exception
            Errore = True
            ErroreTesto = ex.Message

        End Try

        If Not Errore Then

            'Carica Progress Bar se disponibile oppure va a vedere se ci sono record come CaricaDati ..... 
            If Not (ProgressBarCaricamentoDati_internal Is Nothing) Then

                ' Progress tells the rest of the method and the Finally that the bar was shown and
                ' its Maximum set.
                Progress = True

                ProgressBarCaricamentoDati_internal.Visible = True

                ' Uses the same filter as the list query, so the count gives the number of rows
                ' the loop will read.
                sSQL = "Select count(*) as NumeroRecord"
                sSQL = sSQL & " from TipiFlag3"
                sSQL = sSQL & " where SIDOrganizzazione = @SIDOrganizzazione"

                cmd = New SqlCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                Try
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    ' Any exception from ExecuteReader is handled here as access denied, not only
                    ' permission errors, and it also stops the list query from running.
                    ErroreAccessoNegato = True
                    ErroreTesto = ex.Message
                End Try

                If Not ErroreAccessoNegato Then

                    With dr
                        If dr.HasRows Then

                            dr.Read()
                            NumeroRecord = dr.GetInt32(0)
                            ' Only the first column of the single count row is read; the Long is
                            ' narrowed to Integer for the bar.
                            ProgressBarCaricamentoDati_internal.Maximum = CType(NumeroRecord, Integer)

                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        dr.Close()
                        dr = Nothing

                    End With

                Else

                    ' Marked as PuntoMenù, so the removal loop at the start of the next reload
                    ' clears it.
                    NodoX = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoX.ForeColor = Drawing.Color.Red
                    NodoX.Tag = New TipoNodo(TipoNodoAlberoStruttura.PuntoMenù)
                    NodoX.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    NodoX.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)

                End If

            Else
                ' Without a progress bar the count query is skipped, and the flag is reset so that
                ' the list query runs.
                Progress = False
                ErroreAccessoNegato = False
            End If

            If Not ErroreAccessoNegato Then

                If Progress Then
                    ' i is reused here as the row counter for the bar.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = CType(i, Integer)
                End If

                sSQL = "Select SIDFlag3, DescrizioneFlag3"
                sSQL = sSQL & " from TipiFlag3"
                sSQL = sSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Rows arrive sorted by description, but only new children are appended in that
                ' order; existing children keep their place.
                sSQL = sSQL & " order by DescrizioneFlag3"

                cmd = New SqlCommand(sSQL, conn)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                Try
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    ErroreAccessoNegato = True
                    ErroreTesto = ex.Message
                End Try

                If Not ErroreAccessoNegato Then

                    With dr
                        If dr.HasRows Then

                            Do While dr.Read

                                If Progress Then
                                    i = i + 1
                                    ' Caps the bar if more rows are read than were counted.
                                    ' Example: with Maximum 5 and 6 rows read, the sixth row
                                    ' leaves Value at 5 instead of setting a value above Maximum.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = CType(i, Integer)
                                    End If
                                End If

                                SIDFlag3 = dr.GetGuid(0)
                                DescrizioneFlag3 = Trim(dr.GetString(1))

                                ' The system flag row is shown under the localized "flag not
                                ' defined" label instead of its stored description.
                                If SIDFlag3 = GUID_SISTEMA Then DescrizioneFlag3 = My.Resources.Flag_non_definito

                                NuovoNodo = NodoPadre.FirstNode
                                Trovato = False

                                ' With no children there is nothing to match, so the row becomes a
                                ' new Flag3 node at once.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneFlag3)

                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag3)
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                    ' Each child carries the organization SID and its own
                                    ' SIDFlag3, along with the connection data, so later handlers
                                    ' of that node can query the same database.
                                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio.Tag.SIDFlag3 = SIDFlag3


                                    'media
                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                                Else

                                    ' Every child is visited, without an early exit, by walking
                                    ' NextNode from the first child; each child with a matching
                                    ' SIDFlag3 is renamed.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index Step 1

                                        ' The two GUIDs are compared through their string form.
                                        If NuovoNodo.Tag.SIDFlag3.ToString() = SIDFlag3.ToString() Then
                                            Trovato = True
                                            NodoFiglio = CType(NuovoNodo, TreeNode)
                                            NodoFiglio.Text = DescrizioneFlag3
                                        End If

                                        NuovoNodo = NuovoNodo.NextNode

                                    Next IndiceFiglio

                                    ' A row with no matching child is appended as a new Flag3 node
                                    ' with the same Tag setup as the empty-parent case.
                                    If Not Trovato Then
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizioneFlag3)

                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag3)
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                        NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio.Tag.SIDFlag3 = SIDFlag3

                                        'media
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                                    End If

                                End If

                            Loop

                        Else


                        End If
                        ' The reader is closed and cleared here; the connection itself is closed
                        ' in the Finally.
                        dr.Close()
                        dr = Nothing

                    End With

                Else

                    ' The list query failed, so a red PuntoMenù node takes the place of the list,
                    ' and the next reload removes it.
                    NodoX = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoX.ForeColor = Drawing.Color.Red
                    NodoX.Tag = New TipoNodo(TipoNodoAlberoStruttura.PuntoMenù)
                    NodoX.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    NodoX.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)

                End If

            End If

        Else
            ' Shown inside the Try, so redraw stays suspended until the box is dismissed and the
            ' Finally runs.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & ErroreTesto, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' conn is still Nothing if an exception happens before it is created, for example while
        ' reading the parent Tag.
        If Not conn Is Nothing Then
            conn.Close()
        End If

        ' The bar is hidden only when this method showed it.
        If Progress Then ProgressBarCaricamentoDati_internal.Visible = False

        ' Releases the BeginUpdate taken before the Try, so the tree redraws once with all
        ' changes.
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

#End Region

#Region " Funzioni ... "

    ''' <summary>
    ''' Adds or renames only the system flag child under NodoPadre. It runs without a progress bar,
    ''' redraw suspension, cursor events or removal of earlier children.
    ''' </summary>
    Private Sub CaricaTipiFlag3PrimoValore(ByRef NodoPadre As TreeNode)


        Dim NodoFiglio As New TreeNode()
        Dim NuovoNodo As TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim i As Integer

        Dim Trovato As Boolean

        Dim NodoX As TreeNode

        Dim cmd As SqlCommand
        Dim dr As SqlDataReader = Nothing

        Dim Errore As Boolean = False
        Dim ErroreAccessoNegato As Boolean = False
        Dim ErroreTesto As String = Nothing
        Dim sSQL As String
        Dim SIDFlag3 As Guid
        Dim DescrizioneFlag3 As String


        ' Same late-bound reads of the parent Tag as in CaricaTipiFlag3.
        NomeServer = CStr(NodoPadre.Tag.NomeServer)
        NomeDataBase = CStr(NodoPadre.Tag.NomeDataBase)
        ConfigurazioneLanleRix = CType(CInt(NodoPadre.Tag.ConfigurazioneLanleRix), ConfigurazioneLanleRix)
        VersioneDataBase = CType(NodoPadre.Tag.VersioneDataBase, Version)


        Dim conn As New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        ' As in CaricaTipiFlag3, an open failure is recorded and reported by the message box in
        ' the final Else.
        Try
            conn.Open()
        Catch ex As Exception
            Errore = True
            ErroreTesto = ex.Message

        End Try

        If Not Errore Then
            Try

            sSQL = "Select SIDFlag3, DescrizioneFlag3"
            sSQL = sSQL & " from TipiFlag3"
            sSQL = sSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The system GUID is written into the SQL text as a literal; only the organization SID
            ' is passed as a parameter.
            sSQL = sSQL & "   and SIDFlag3 = '" & GUID_SISTEMA.ToString & "'"

            cmd = New SqlCommand(sSQL, conn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

            Try
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                ErroreAccessoNegato = True
                ErroreTesto = ex.Message
            End Try

            If Not ErroreAccessoNegato Then

                With dr
                    If dr.HasRows Then

                        ' Only the first returned row is read.
                        dr.Read()

                        SIDFlag3 = dr.GetGuid(0)
                        DescrizioneFlag3 = Trim(dr.GetString(1))

                        ' The WHERE clause makes this comparison hold for the returned row, so the
                        ' child text is always the localized label.
                        If SIDFlag3 = GUID_SISTEMA Then DescrizioneFlag3 = My.Resources.Flag_non_definito

                        NuovoNodo = NodoPadre.FirstNode
                        Trovato = False

                        If NodoPadre.FirstNode Is Nothing Then
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneFlag3)

                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag3)
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                            NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoFiglio.Tag.SIDFlag3 = SIDFlag3


                            'media
                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                        Else

                            ' Scans all children, renaming each one whose SIDFlag3 matches; when
                            ' none match, a new node is added below.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index Step 1

                                If NuovoNodo.Tag.SIDFlag3.ToString() = SIDFlag3.ToString() Then
                                    Trovato = True
                                    NodoFiglio = CType(NuovoNodo, TreeNode)
                                    NodoFiglio.Text = DescrizioneFlag3
                                End If

                                NuovoNodo = NuovoNodo.NextNode

                            Next i

                            If Not Trovato Then
                                NodoFiglio = NodoPadre.Nodes.Add(DescrizioneFlag3)

                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag3)
                                NodoFiglio.Tag.NomeServer = NomeServer
                                NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoFiglio.Tag.SIDFlag3 = SIDFlag3

                                'media
                                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                            End If

                        End If

                    Else


                    End If
                    dr.Close()
                    dr = Nothing

                End With

            Else

                ' This method removes no earlier children, so this node stays until
                ' CaricaTipiFlag3 clears PuntoMenù nodes.
                NodoX = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoX.ForeColor = Drawing.Color.Red
                NodoX.Tag = New TipoNodo(TipoNodoAlberoStruttura.PuntoMenù)
                NodoX.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                NodoX.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)

            End If


            Finally
            ' Reached only when Open succeeded, because this Try/Finally sits inside the success
            ' branch.
            conn.Close()
            End Try

        Else
            ' Shows the text of the exception thrown by Open.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & ErroreTesto, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

#End Region

End Class
