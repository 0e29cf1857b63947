' Builds a tree of linked service calls for the call identified by SIDOrganizzazione,
' AnnoRiferimento and NumeroChiamata. It also loads print-form page data, reads one registry
' setting and draws bordered rectangles on bitmaps. CaricaDatiGenealogia drives the tree: it
' climbs mother links through CaricaPrimaChiamataGenealogia and CaricaChiamataMadre to the topmost
' call, places that call under a fixed root node, then walks the child-link table downward through
' HaFigli and CaricaSottochiamateAlberoGenealogico, which call each other recursively. Every call
' node is labelled through CaricaStringaGuasto and tagged with a call object, and later queries
' read the year and number back from that Tag. Every database method opens its own connection from
' the same server and database fields, so a helper can query while a caller's reader is still
' open.
Partial Public Class ModificaChiamata300
    Inherits System.Windows.Forms.UserControl

#Region "Costanti, variabili e strutture dati globali al Form"

    'Struttura dati che mi tiene traccia della chiamata da modificare

#End Region

#Region "Disegna rettangoli per Director"
    ''' <summary>
    ''' Paints an axis-aligned rectangle one pixel at a time, corners included. Pixels in the first
    ''' or last column or row get ColoreEsterno and all others get ColoreInterno. The four branches
    ''' only swap loop bounds, so the corners may be given in either order. For example, (0,0)-(3,2)
    ''' sets 12 pixels, and only (1,1) and (2,1) are interior. Equal coordinates fall into the Else
    ''' branches and draw a one-pixel line in the border colour. Every pixel must lie inside the
    ''' bitmap, because SetPixel throws for coordinates outside it.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByRef ColoreInterno As Drawing.Color, ByRef ColoreEsterno As Drawing.Color)
        Dim i As Long
        Dim j As Long

        If y1 < y2 Then
            For i = y1 To y2
                If x1 < x2 Then
                    For j = x1 To x2
                        ' The left and right columns are border on every row, so only the
                        ' remaining columns need the top-or-bottom row test.
                        If j = x1 Or j = x2 Then
                            SupportoGrafico.SetPixel(j, i, ColoreEsterno)
                        Else
                            If i = y1 Or i = y2 Then
                                SupportoGrafico.SetPixel(j, i, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(j, i, ColoreInterno)
                            End If
                        End If
                    Next
                Else
                    For j = x2 To x1
                        If j = x1 Or j = x2 Then
                            SupportoGrafico.SetPixel(j, i, ColoreEsterno)
                        Else
                            If i = y1 Or i = y2 Then
                                SupportoGrafico.SetPixel(j, i, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(j, i, ColoreInterno)
                            End If
                        End If
                    Next
                End If
            Next
        Else
            ' Here y1 is not below y2, so rows run from y2 up to y1; the pixel tests are the same
            ' as above.
            For i = y2 To y1
                If x1 < x2 Then
                    For j = x1 To x2
                        If j = x1 Or j = x2 Then
                            SupportoGrafico.SetPixel(j, i, ColoreEsterno)
                        Else
                            If i = y1 Or i = y2 Then
                                SupportoGrafico.SetPixel(j, i, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(j, i, ColoreInterno)
                            End If
                        End If
                    Next
                Else
                    For j = x2 To x1
                        If j = x1 Or j = x2 Then
                            SupportoGrafico.SetPixel(j, i, ColoreEsterno)
                        Else
                            If i = y1 Or i = y2 Then
                                SupportoGrafico.SetPixel(j, i, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(j, i, ColoreInterno)
                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub

#End Region

#Region "Carica informazioni modulo"
    ''' <summary>
    ''' Loads data for the print form keyed by SIDModuloStampaChiamateSelezionato. It first puts the
    ''' number of the form's pages in NumeroPagineNelModulo, then puts the standard page size in
    ''' PaginaWidth and PaginaHeight. The steps run in order on one connection, and a failed step
    ''' skips the ones after it. A failed Open or query, or a missing form row, shows a critical
    ''' message box. The result is True only when both queries ran and the form row exists.
    ''' </summary>
    Public Function RecuperaDatiModuloStampa() As Boolean
        Dim Cnn As SqlClient.SqlConnection
        Dim Cmm As SqlClient.SqlCommand
        Dim Rdr As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MsgErrore As String = ""
        Dim Sql As String = ""

        Cnn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ' A failed Open is only recorded here; the message is shown by the outer Else so that
            ' the function still reaches its single Return.
            Cnn.Open()
        Catch ex As Exception
            Errore = True
            MsgErrore = ex.Message
        End Try

        If Not Errore Then
            'Leggo il numero di pagine.
            Sql = "Select count(*) as NumeroRecord"
            Sql = Sql + " from ModuliStampaPagine"
            Sql = Sql & " where SIDModuloStampa = '" & Me.SIDModuloStampaChiamateSelezionato.ToString & "'"

            Cmm = New SqlClient.SqlCommand(Sql, Cnn)
            Try
                Rdr = Cmm.ExecuteReader
            Catch ex As Exception
                Errore = True
                MsgErrore = ex.Message
            End Try

            ' count(*) always yields one row, so HasRows only guards an unexpected empty result;
            ' in that case NumeroPagineNelModulo keeps its previous value.
            If Not Errore Then
                With Rdr
                    If .HasRows Then
                        .Read()
                        NumeroPagineNelModulo = .GetInt32(0)
                    End If
                End With
                ' A connection can carry only one open reader unless multiple active result sets
                ' are enabled, so this reader is closed before the next command runs on Cnn.
                Rdr.Close()
                Rdr = Nothing

                'Leggo la dimensione della pagina standard.
                Sql = "Select DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight"
                Sql = Sql + " from ModuliStampa"
                Sql = Sql & " where SIDModuloStampa = '" & Me.SIDModuloStampaChiamateSelezionato.ToString & "'"

                Cmm = New SqlClient.SqlCommand(Sql, Cnn)
                Try
                    Rdr = Cmm.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MsgErrore = ex.Message
                End Try

                If Not Errore Then
                    With Rdr
                        If .HasRows Then
                            .Read()
                            ' Only the width and height columns are read. GetInt32 does no
                            ' conversion and throws on NULL, so both columns must be non-null int.
                            Me.PaginaWidth = .GetInt32(2)
                            Me.PaginaHeight = .GetInt32(3)
                        Else
                            ' When the form row is missing the user is warned and the function
                            ' returns False.
                            Errore = True
                            MsgBox(My.Resources.Resources.Il_modulo_specificato_non_è_stato_trovato_nel_database, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        End If
                    End With
                    Rdr.Close()
                    Rdr = Nothing

                Else
                    ' Reached only when the page-size query itself failed; a missing form row has
                    ' already been reported in the With block.
                    MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End If
            Else
                MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End If

            ' Closes the connection whichever step stopped the sequence.
            Cnn.Close()
        Else
            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End If

        Return Not Errore
    End Function


#End Region

#Region "Legge chiave chiamate specifiche"
    ''' <summary>
    ''' Reads the AllarmeChiamate value from a current-user registry subkey opened read-only and
    ''' stores it in ValoreAllarmeChiamate. It returns False and leaves the argument unchanged when
    ''' the subkey is absent or the value cannot be converted to Integer.
    ''' </summary>
    Public Function LeggiChiaveGarbeVoAllarmeChiamate(ByRef ValoreAllarmeChiamate As Integer) As Boolean
        Dim k As Microsoft.Win32.RegistryKey

        k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Varie", False)
        If Not k Is Nothing Then
            Try
                ' If the subkey exists but the value does not, GetValue gives Nothing and CInt
                ' turns that into 0, so the function returns True with 0. A non-numeric string
                ' throws here and leads to False.
                ValoreAllarmeChiamate = CInt(k.GetValue("AllarmeChiamate"))
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If

    End Function
#End Region

#Region "Carica dati genealogia"
    ''' <summary>
    ''' Rebuilds AlberoGenealogico for the current call. It clears the tree, adds a fixed root node,
    ''' finds the topmost ancestor of the current call and adds it as the root's child. It then
    ''' loads that ancestor's children and, recursively, their descendants. The node of the current
    ''' call is bolded, marked with an arrow, stored in NodoAlberoGenealogicoSelezionato and
    ''' scrolled into view. It returns True only when the queries run by this method succeed;
    ''' failures inside the recursive helpers do not change the result.
    ''' </summary>
    Public Function CaricaDatiGenealogia() As Boolean
        Dim Cnn As SqlClient.SqlConnection
        Dim Cmm As SqlClient.SqlCommand
        Dim Rdr As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MsgErrore As String = ""
        Dim Sql As String
        Dim CHGenitoriRicorsivo As LanleRix.StoredProcedures.OggettoChiamata300
        Dim CHMadre As LanleRix.StoredProcedures.OggettoChiamata300
        Dim CHFiglia As LanleRix.StoredProcedures.OggettoChiamata300
        Dim n As String = ""
        Dim NodoChiamataPadre As TreeNode = Nothing

        ' This default is kept when the connection or the first query fails, because the
        ' assignment of the result is reached only after that query runs.
        CaricaDatiGenealogia = False

        ' Clearing first means that a failed load never leaves nodes from a previous load on
        ' screen.
        AlberoGenealogico.Nodes.Clear()

        'Creo l'oggetto che mi racchiude i dati della chiamata filtrata
        CHGenitoriRicorsivo = New LanleRix.StoredProcedures.OggettoChiamata300(Me.SIDOrganizzazione, Me.AnnoRiferimento, Me.NumeroChiamata)

        Cnn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Cnn.Open()
        Catch ex As Exception
            Errore = True
            MsgErrore = ex.Message
        End Try

        If Not Errore Then
            ' This Try/Finally covers everything after a successful Open, so the reader and the
            ' connection are closed even when reading a column throws.
            Try
            'Caricamento dati
            Sql = "Select AnnoRiferimento"
            ' The query only has to run: its rows are never read and the reader is closed at once,
            ' so a call missing from StoricoChiamate still goes on to build the tree.
            Sql = Sql & " from StoricoChiamate"
            Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
            Sql = Sql & "   and AnnoRiferimento = " & Me.AnnoRiferimento.ToString
            Sql = Sql & "   and NumeroChiamata = " & Me.NumeroChiamata.ToString

            Cmm = New SqlClient.SqlCommand(Sql, Cnn)
            Try
                Rdr = Cmm.ExecuteReader
            Catch ex As Exception
                Errore = True
                MsgErrore = ex.Message
            End Try


            If Not Errore Then
                Rdr.Close()

                'Aggiunge il nodo dell'albero genealogico fittizio.
                Dim NodoPadre As TreeNode
                ' The root is a label node, but its Tag still holds a call object built with year
                ' 0 and number 0, so every node in the tree carries a call object as Tag.
                NodoPadre = New TreeNode(My.Resources.Resources.Genealogia)
                NodoPadre.SelectedImageKey = "CartellaChiusa"
                NodoPadre.ImageKey = "CartellaChiusa"
                Dim OggettoGenealogia As New LanleRix.StoredProcedures.OggettoChiamata300(Me.SIDOrganizzazione, 0, 0)
                NodoPadre.Tag = OggettoGenealogia
                AlberoGenealogico.Nodes.Add(NodoPadre)

                'Determino la chiamata madre più alta dell'albero genealogico specificato
                CHFiglia = CHGenitoriRicorsivo
                ' The result is either CHFiglia itself or an object holding only organisation,
                ' year and number. That is why the next query reads the fault key and the dates
                ' again.
                CHMadre = CaricaPrimaChiamataGenealogia(CHFiglia)

                Sql = "select AnnoRiferimento, NumeroChiamata, SIDGuasto, DataSospensione, DataChiusura"
                Sql = Sql & " from StoricoChiamate"
                Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
                Sql = Sql & "   and AnnoRiferimento = " & CHMadre.AnnoRiferimento.ToString
                Sql = Sql & "   and NumeroChiamata = " & CHMadre.NumeroChiamata.ToString
                Sql = Sql & " order by AnnoRiferimento, Numerochiamata"

                Cmm = New SqlClient.SqlCommand(Sql, Cnn)
                Try
                    Rdr = Cmm.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MsgErrore = ex.Message
                End Try


                If Not Errore Then
                    Dim st As Short
                    Dim nc As Integer
                    Dim gu As Guid
                    Dim dtchekStatoSospesa As Boolean
                    Dim dtchekStatoChiusa As Boolean


                    With Rdr
                        If .HasRows Then
                            .Read()

                            ' GetInt16 and GetInt32 do no conversion, so AnnoRiferimento must be a
                            ' smallint column and NumeroChiamata an int column.
                            st = .GetInt16(0)
                            nc = .GetInt32(1)
                            gu = .GetGuid(2)

                            ' Each flag is set True first and reset when GetDateTime throws, which
                            ' it does on a NULL column. So a flag means the date is filled in; the
                            ' date value itself is discarded.
                            Try
                                dtchekStatoSospesa = True
                                Dim d As DateTime = .GetDateTime(3)
                            Catch ex As Exception
                                dtchekStatoSospesa = False
                            End Try
                            Try
                                dtchekStatoChiusa = True
                                Dim d As DateTime = .GetDateTime(4)
                            Catch ex As Exception
                                dtchekStatoChiusa = False
                            End Try

                            ' The full constructor keeps the fault key and both state flags. This
                            ' object becomes the node's Tag and is passed to CaricaStringaGuasto
                            ' for the label.
                            CHGenitoriRicorsivo = New LanleRix.StoredProcedures.OggettoChiamata300(Me.SIDOrganizzazione, st, nc, gu, dtchekStatoSospesa, dtchekStatoChiusa)

                            'Creo stringa del codice chiamata
                            n = nc & "/" & st & " (" & CaricaStringaGuasto(CHGenitoriRicorsivo) & ")"
                            ' The label is number/year, then the fault description, then a state
                            ' word. Suspension is tested before closure: for call 12 of year 5
                            ' with description Pump and both dates set, the label is 12/5 (Pump)
                            ' followed by the suspended text.
                            If dtchekStatoSospesa Then
                                n = n & " (" & My.Resources.Resources.Sospesa & ")"
                            ElseIf dtchekStatoChiusa Then
                                n = n & " (" & My.Resources.Resources.Chiusa & ")"
                            Else
                                n = n & " (" & My.Resources.Resources.Aperta & ")"
                            End If

                            NodoChiamataPadre = New TreeNode(n)
                            NodoChiamataPadre.Tag = CHGenitoriRicorsivo
                            ' Only the node whose year and number match the current call is
                            ' highlighted. The arrow suffix marks it in the text, and the stored
                            ' node is the one scrolled into view later.
                            If CHGenitoriRicorsivo.AnnoRiferimento = Me.AnnoRiferimento And _
                                CHGenitoriRicorsivo.NumeroChiamata = Me.NumeroChiamata Then
                                NodoChiamataPadre.NodeFont = New Font(AlberoGenealogico.Font.FontFamily, AlberoGenealogico.Font.Size, FontStyle.Bold)
                                NodoChiamataPadre.Text = NodoChiamataPadre.Text & " <-------------"
                                NodoAlberoGenealogicoSelezionato = NodoChiamataPadre
                            End If

                            NodoChiamataPadre.SelectedImageKey = "chiamata"
                            NodoChiamataPadre.ImageKey = "chiamata"

                            ' The colour follows the same precedence as the label: blue for
                            ' suspended, black for closed, red for open.
                            If dtchekStatoSospesa Then
                                NodoChiamataPadre.ForeColor = Color.Blue
                            ElseIf dtchekStatoChiusa Then
                                NodoChiamataPadre.ForeColor = Color.Black
                            Else
                                NodoChiamataPadre.ForeColor = Color.Red
                            End If
                            ' The ancestor is the only call node directly under the root, and the
                            ' children read below hang under it.
                            NodoPadre.Nodes.Add(NodoChiamataPadre)
                            NodoPadre.ExpandAll()

                        End If

                        ' The reader is closed before the child query because Cnn is reused for
                        ' the next command.
                        .Close()
                    End With


                    'Aggiunge le sottochiamate
                    Sql = "select StoricoChiamateChiamateFiglie.AnnoRiferimentoChiamataFiglia, StoricoChiamateChiamateFiglie.NumeroChiamataFiglia,"
                    ' The join lets one row carry each child's key, fault key and dates. A link
                    ' whose child has no StoricoChiamate row is dropped by the inner join.
                    ' Children arrive ordered by year and then by number.
                    Sql = Sql & "    StoricoChiamate.SIDGuasto, StoricoChiamate.DataSospensione, StoricoChiamate.DataChiusura"
                    Sql = Sql & " from StoricoChiamateChiamateFiglie"
                    Sql = Sql & " inner join StoricoChiamate"
                    Sql = Sql & "   on StoricoChiamateChiamateFiglie.SIDOrganizzazione = StoricoChiamate.SIDOrganizzazione"
                    Sql = Sql & "   and StoricoChiamateChiamateFiglie.AnnoRiferimentoChiamataFiglia = StoricoChiamate.AnnoRiferimento"
                    Sql = Sql & "   and StoricoChiamateChiamateFiglie.NumeroChiamataFiglia = StoricoChiamate.NumeroChiamata"
                    Sql = Sql & " where StoricoChiamateChiamateFiglie.SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
                    Sql = Sql & "   and StoricoChiamateChiamateFiglie.AnnoRiferimento = " & CHMadre.AnnoRiferimento.ToString
                    Sql = Sql & "   and StoricoChiamateChiamateFiglie.NumeroChiamata = " & CHMadre.NumeroChiamata.ToString
                    Sql = Sql & " order by StoricoChiamateChiamateFiglie.AnnoRiferimentoChiamataFiglia, StoricoChiamateChiamateFiglie.NumeroChiamataFiglia"

                    Cmm = New SqlClient.SqlCommand(Sql, Cnn)
                    Try
                        Rdr = Cmm.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        MsgErrore = ex.Message
                    End Try


                    If Not Errore Then
                        With Rdr
                            If .HasRows Then

                                ' This query selects the same five values in the same order as the
                                ' ancestor query, so the columns are read by the same indexes.
                                While .Read()
                                    st = .GetInt16(0)
                                    nc = .GetInt32(1)
                                    gu = .GetGuid(2)

                                    Try
                                        dtchekStatoSospesa = True
                                        Dim d As DateTime = .GetDateTime(3)
                                    Catch ex As Exception
                                        dtchekStatoSospesa = False
                                    End Try
                                    Try
                                        dtchekStatoChiusa = True
                                        Dim d As DateTime = .GetDateTime(4)
                                    Catch ex As Exception
                                        dtchekStatoChiusa = False
                                    End Try

                                    CHGenitoriRicorsivo = New LanleRix.StoredProcedures.OggettoChiamata300(Me.SIDOrganizzazione, st, nc, gu, dtchekStatoSospesa, dtchekStatoChiusa)

                                    'Creo stringa del codice chiamata
                                    n = nc & "/" & st & " (" & CaricaStringaGuasto(CHGenitoriRicorsivo) & ")"
                                    If dtchekStatoSospesa Then
                                        n = n & " (" & My.Resources.Resources.Sospesa & ")"
                                    ElseIf dtchekStatoChiusa Then
                                        n = n & " (" & My.Resources.Resources.Chiusa & ")"
                                    Else
                                        n = n & " (" & My.Resources.Resources.Aperta & ")"
                                    End If

                                    Dim NodoChiamata As New TreeNode(n)
                                    NodoChiamata.Tag = CHGenitoriRicorsivo
                                    If CHGenitoriRicorsivo.AnnoRiferimento = Me.AnnoRiferimento And _
                                        CHGenitoriRicorsivo.NumeroChiamata = Me.NumeroChiamata Then
                                        NodoChiamata.NodeFont = New Font(AlberoGenealogico.Font.FontFamily, AlberoGenealogico.Font.Size, FontStyle.Bold)
                                        NodoChiamata.Text = NodoChiamata.Text & " <-------------"
                                        NodoAlberoGenealogicoSelezionato = NodoChiamata
                                    End If

                                    NodoChiamata.SelectedImageKey = "chiamata"
                                    NodoChiamata.ImageKey = "chiamata"

                                    If dtchekStatoSospesa Then
                                        NodoChiamata.ForeColor = Color.Blue
                                    ElseIf dtchekStatoChiusa Then
                                        NodoChiamata.ForeColor = Color.Black
                                    Else
                                        NodoChiamata.ForeColor = Color.Red
                                    End If
                                    ' HaFigli and CaricaSottochiamateAlberoGenealogico open their
                                    ' own connections, so they can query while this reader is
                                    ' still open on Cnn. The tree is built depth-first: a child's
                                    ' whole subtree exists before the next child row is read.
                                    NodoChiamataPadre.Nodes.Add(NodoChiamata)

                                    If Me.HaFigli(NodoChiamata) Then
                                        Me.CaricaSottochiamateAlberoGenealogico(NodoChiamata)
                                    End If
                                End While

                                ' ExpandAll runs after all descendants have been added, so the
                                ' whole tree opens. EnsureVisible then scrolls the highlighted
                                ' node into view. When the ancestor has no children, only the
                                ' expansion done when the ancestor was added applies.
                                NodoPadre.ExpandAll()
                                NodoAlberoGenealogicoSelezionato.EnsureVisible()

                            End If


                            .Close()
                        End With
                    End If

                End If

                ' Reached once the existence query has run. A failure of the later queries is
                ' reported and makes the function return False, possibly after a partial tree.
                If Errore Then
                    MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End If
                CaricaDatiGenealogia = Not Errore
            End If

            Finally
                ' This covers exits by exception between ExecuteReader and the Close calls in the
                ' With blocks.
                If Rdr IsNot Nothing Then Rdr.Close()
                Cnn.Close()
            End Try
        End If

    End Function

    ''' <summary>
    ''' Tells whether a call is the parent in at least one row of the child-link table.
    ''' NodoPadre.Tag is read late-bound, so it must expose AnnoRiferimento and NumeroChiamata. A
    ''' failed Open or query returns False without a message, so the node is then treated as a leaf.
    ''' </summary>
    Public Function HaFigli(ByVal NodoPadre As TreeNode) As Boolean
        Dim Cnn As SqlClient.SqlConnection
        Dim Cmm As SqlClient.SqlCommand
        Dim Rdr As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MsgErrore As String = ""
        Dim Sql As String
        Dim Resp As Integer

        HaFigli = False

        Cnn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Cnn.Open()
        Catch ex As Exception
            Errore = True
            MsgErrore = ex.Message
        End Try

        If Not Errore Then
            'Caricamento dati
            Sql = "select count(*)"
            Sql = Sql & " from StoricoChiamateChiamateFiglie"
            Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
            Sql = Sql & "   and AnnoRiferimento = " & NodoPadre.Tag.AnnoRiferimento.ToString
            Sql = Sql & "   and NumeroChiamata = " & NodoPadre.Tag.NumeroChiamata.ToString

            Cmm = New SqlClient.SqlCommand(Sql, Cnn)
            Try
                Rdr = Cmm.ExecuteReader
            Catch ex As Exception
                Errore = True
                MsgErrore = ex.Message
            End Try


            If Not Errore Then
                With Rdr
                    If .HasRows Then
                        .Read()
                        ' count(*) returns an int, read with GetInt32; for example, 3 linked
                        ' children give Resp = 3 and therefore True.
                        Resp = .GetInt32(0)
                        If Resp > 0 Then
                            HaFigli = True
                        End If
                    End If
                End With
                Rdr.Close()
                Rdr = Nothing
            End If

            ' The connection is opened for this single count and closed again, so each call of
            ' HaFigli costs one connection and one query.
            Cnn.Close()
        End If

    End Function

    ''' <summary>
    ''' Adds one node under NodoPadre for each child linked to the call in its Tag, labelled,
    ''' highlighted and coloured as in CaricaDatiGenealogia. It then recurses into every child that
    ''' HaFigli reports as a parent. Each level keeps its own connection and reader open while
    ''' deeper levels run, so a chain of n levels holds n connections at once. A failed Open or
    ''' query adds nothing at that level and shows no message.
    ''' </summary>
    Public Sub CaricaSottochiamateAlberoGenealogico(ByVal NodoPadre As TreeNode)
        Dim Cnn As SqlClient.SqlConnection
        Dim Cmm As SqlClient.SqlCommand
        Dim Rdr As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MsgErrore As String = ""
        Dim Sql As String
        Dim CHGenitoriRicorsivo As LanleRix.StoredProcedures.OggettoChiamata300
        Dim n As String = ""

        Cnn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Cnn.Open()
        Catch ex As Exception
            Errore = True
            MsgErrore = ex.Message
        End Try

        If Not Errore Then

            'Caricamento dati
            Sql = "select StoricoChiamateChiamateFiglie.AnnoRiferimentoChiamataFiglia, StoricoChiamateChiamateFiglie.NumeroChiamataFiglia,"
            Sql = Sql & "    StoricoChiamate.SIDGuasto, StoricoChiamate.DataSospensione, StoricoChiamate.DataChiusura"
            Sql = Sql & " from StoricoChiamateChiamateFiglie"
            Sql = Sql & " inner join StoricoChiamate"
            Sql = Sql & "   on StoricoChiamateChiamateFiglie.SIDOrganizzazione = StoricoChiamate.SIDOrganizzazione"
            Sql = Sql & "   and StoricoChiamateChiamateFiglie.AnnoRiferimentoChiamataFiglia = StoricoChiamate.AnnoRiferimento"
            Sql = Sql & "   and StoricoChiamateChiamateFiglie.NumeroChiamataFiglia = StoricoChiamate.NumeroChiamata"
            Sql = Sql & " where StoricoChiamateChiamateFiglie.SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
            ' The Tag is read late-bound here as well, so every node passed in must carry a call
            ' object exposing year and number.
            Sql = Sql & "   and StoricoChiamateChiamateFiglie.AnnoRiferimento = " & NodoPadre.Tag.AnnoRiferimento.ToString
            Sql = Sql & "   and StoricoChiamateChiamateFiglie.NumeroChiamata = " & NodoPadre.Tag.NumeroChiamata.ToString
            Sql = Sql & " order by StoricoChiamateChiamateFiglie.AnnoRiferimentoChiamataFiglia, StoricoChiamateChiamateFiglie.NumeroChiamataFiglia"

            Cmm = New SqlClient.SqlCommand(Sql, Cnn)
            Try
                Rdr = Cmm.ExecuteReader
            Catch ex As Exception
                Errore = True
                MsgErrore = ex.Message
            End Try

            If Not Errore Then
                Dim st As Short
                Dim nc As Integer
                Dim gu As Guid
                Dim dtchekStatoSospesa As Boolean
                Dim dtchekStatoChiusa As Boolean

                With Rdr
                    If .HasRows Then

                        While .Read()
                            st = .GetInt16(0)
                            nc = .GetInt32(1)
                            gu = .GetGuid(2)

                            ' Same NULL test as in CaricaDatiGenealogia: a flag stays True only
                            ' when GetDateTime succeeds.
                            Try
                                dtchekStatoSospesa = True
                                Dim d As DateTime = .GetDateTime(3)
                            Catch ex As Exception
                                dtchekStatoSospesa = False
                            End Try
                            Try
                                dtchekStatoChiusa = True
                                Dim d As DateTime = .GetDateTime(4)
                            Catch ex As Exception
                                dtchekStatoChiusa = False
                            End Try

                            CHGenitoriRicorsivo = New LanleRix.StoredProcedures.OggettoChiamata300(Me.SIDOrganizzazione, st, nc, gu, dtchekStatoSospesa, dtchekStatoChiusa)

                            'Creo stringa del codice chiamata
                            n = nc & "/" & st & " (" & CaricaStringaGuasto(CHGenitoriRicorsivo) & ")"
                            If dtchekStatoSospesa Then
                                n = n & " (" & My.Resources.Resources.Sospesa & ")"
                            ElseIf dtchekStatoChiusa Then
                                n = n & " (" & My.Resources.Resources.Chiusa & ")"
                            Else
                                n = n & " (" & My.Resources.Resources.Aperta & ")"
                            End If

                            Dim NodoChiamata As New TreeNode(n)
                            NodoChiamata.Tag = CHGenitoriRicorsivo
                            If CHGenitoriRicorsivo.AnnoRiferimento = Me.AnnoRiferimento And _
                                CHGenitoriRicorsivo.NumeroChiamata = Me.NumeroChiamata Then
                                NodoChiamata.NodeFont = New Font(AlberoGenealogico.Font.FontFamily, AlberoGenealogico.Font.Size, FontStyle.Bold)
                                NodoChiamata.Text = NodoChiamata.Text & " <-------------"
                                ' The current call can sit at any depth, so every level checks for
                                ' it. The last node that matches becomes the node scrolled into
                                ' view.
                                NodoAlberoGenealogicoSelezionato = NodoChiamata
                            End If

                            NodoChiamata.SelectedImageKey = "chiamata"
                            NodoChiamata.ImageKey = "chiamata"

                            If dtchekStatoSospesa Then
                                NodoChiamata.ForeColor = Color.Blue
                            ElseIf dtchekStatoChiusa Then
                                NodoChiamata.ForeColor = Color.Black
                            Else
                                NodoChiamata.ForeColor = Color.Red
                            End If
                            NodoPadre.Nodes.Add(NodoChiamata)

                            ' The count in HaFigli lets a leaf stop after one count query instead
                            ' of opening a connection and running the join.
                            If HaFigli(NodoChiamata) Then
                                CaricaSottochiamateAlberoGenealogico(NodoChiamata)
                            End If
                        End While

                    End If


                    .Close()
                End With
            End If

            Cnn.Close()
        End If

    End Sub

    ''' <summary>
    ''' Climbs mother links until a call whose mother year is 0, or whose mother cannot be loaded,
    ''' is reached. For example, 5 → mother 3 → mother year 0 returns call 3. The query that checks
    ''' a mother can be loaded also gives the next link, so each level costs one query.
    ''' </summary>
    Private Function CaricaPrimaChiamataGenealogia(ByVal OggettoChiamataFiglia As LanleRix.StoredProcedures.OggettoChiamata300) As LanleRix.StoredProcedures.OggettoChiamata300
        Dim Chiamata As LanleRix.StoredProcedures.OggettoChiamata300 = OggettoChiamataFiglia
        ' When the starting call has no StoricoChiamate row, or the query fails, Madre is Nothing,
        ' the loop is skipped and the argument itself is returned.
        Dim Madre As LanleRix.StoredProcedures.OggettoChiamata300 = Me.CaricaChiamataMadre(Chiamata)
        Do While Madre IsNot Nothing AndAlso Madre.AnnoRiferimento <> 0
            Dim MadreDellaMadre As LanleRix.StoredProcedures.OggettoChiamata300 = Me.CaricaChiamataMadre(Madre)
            ' Exiting here keeps Chiamata rather than Madre, because Madre's own row could not be
            ' loaded.
            If MadreDellaMadre Is Nothing Then Exit Do
            Chiamata = Madre
            Madre = MadreDellaMadre
        Loop
        ' The result is either the argument or an object built by CaricaChiamataMadre from
        ' organisation, year and number only.
        CaricaPrimaChiamataGenealogia = Chiamata
    End Function

    ''' <summary>
    ''' Reads the mother year and mother number stored on the given call's StoricoChiamate row and
    ''' returns them as a new call object holding only organisation, year and number. It returns
    ''' Nothing when the row is absent or the connection or query fails, and shows no message. A
    ''' returned year of 0 ends the climb in CaricaPrimaChiamataGenealogia.
    ''' </summary>
    Public Function CaricaChiamataMadre(ByVal OggettoChiamataFiglia As LanleRix.StoredProcedures.OggettoChiamata300) As LanleRix.StoredProcedures.OggettoChiamata300
        Dim Cnn As SqlClient.SqlConnection
        Dim Cmm As SqlClient.SqlCommand
        Dim Rdr As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MsgErrore As String
        Dim Sql As String
        Dim AnnoRiferimentoChiamataMadre As Short
        Dim NumeroChiamataMadre As Integer

        CaricaChiamataMadre = Nothing

        Cnn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Cnn.Open()
        Catch ex As Exception
            Errore = True
            MsgErrore = ex.Message
        End Try

        If Not Errore Then
            'Caricamento dati
            Sql = "Select AnnoRiferimentoChiamataMadre, NumeroChiamataMadre"
            Sql = Sql & " from StoricoChiamate"
            Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
            Sql = Sql & "   and AnnoRiferimento = " & OggettoChiamataFiglia.AnnoRiferimento.ToString
            Sql = Sql & "   and NumeroChiamata = " & OggettoChiamataFiglia.NumeroChiamata.ToString

            Cmm = New SqlClient.SqlCommand(Sql, Cnn)
            Try
                Rdr = Cmm.ExecuteReader
            Catch ex As Exception
                Errore = True
                MsgErrore = ex.Message
            End Try

            If Not Errore Then
                With Rdr
                    If .HasRows Then
                        .Read()
                        ' GetInt16 and GetInt32 throw on NULL and do no conversion, and nothing
                        ' here catches that, so both mother columns must hold values of the
                        ' matching SQL types.
                        AnnoRiferimentoChiamataMadre = .GetInt16(0)
                        NumeroChiamataMadre = .GetInt32(1)
                        CaricaChiamataMadre = New LanleRix.StoredProcedures.OggettoChiamata300(Me.SIDOrganizzazione, AnnoRiferimentoChiamataMadre, NumeroChiamataMadre)
                    End If
                End With
                Rdr.Close()
                Rdr = Nothing
            End If

            Cnn.Close()
        End If

    End Function
#End Region

#Region "Carica stringa guasto"
    ''' <summary>
    ''' Returns the trimmed DescrizioneGuasto for the call's SIDGuasto within the current
    ''' organisation. When the row is absent or the connection or query fails, the return value is
    ''' never assigned, so the function returns Nothing. In labels built with &amp; that shows as
    ''' empty parentheses, for example 12/5 ().
    ''' </summary>
    Public Function CaricaStringaGuasto(ByVal OggettoChiamata As LanleRix.StoredProcedures.OggettoChiamata300) As String
        Dim Cnn As SqlClient.SqlConnection
        Dim Cmm As SqlClient.SqlCommand
        Dim Rdr As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MsgErrore As String
        Dim Sql As String

        Cnn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Cnn.Open()
        Catch ex As Exception
            Errore = True
            MsgErrore = ex.Message
        End Try

        If Not Errore Then
            'Caricamento dati
            Sql = "Select DescrizioneGuasto"
            Sql = Sql & " from Tipiguasto"
            Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione.ToString & "'"
            Sql = Sql & "   and SIDGuasto = '" & OggettoChiamata.SIDGuasto.ToString & "'"

            Cmm = New SqlClient.SqlCommand(Sql, Cnn)
            Try
                Rdr = Cmm.ExecuteReader
            Catch ex As Exception
                Errore = True
                MsgErrore = ex.Message
            End Try

            If Not Errore Then
                With Rdr
                    If .HasRows Then
                        .Read()
                        ' Trim removes leading and trailing spaces, such as padding from a
                        ' fixed-width column, before the text goes into a node label.
                        CaricaStringaGuasto = Trim(.GetString(0))
                    End If
                End With
                Rdr.Close()
                Rdr = Nothing
            End If

            ' The connection is closed here whether or not a description was found; a connection
            ' is opened for every node label.
            Cnn.Close()
        End If
    End Function
#End Region

End Class
