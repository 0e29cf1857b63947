' Builds the genealogy tree of a service call and shows it in AlberoGenealogico. It also reads the
' selected print form's page count and size, reads a call-alarm value from the registry, and
' paints bordered rectangles on bitmaps. CaricaControlli drives the genealogy load.
' CaricaDatiGenealogia uses CaricaPrimaChiamataGenealogia and CaricaChiamataMadre to climb mother
' links to the first call, puts that call under a root node, and then walks its descendants
' depth-first through HaFigli and CaricaSottochiamateAlberoGenealogico. Every tree node's Tag
' holds an OggettoChiamata300 whose year and number key the next query, and CaricaStringaGuasto
' supplies the fault text for each label. Each database method opens its own SqlConnection from
' the same server and database fields, and FinestraInCaricamento stops ModificaValori from
' flagging edits while a load runs.
Imports System.Data.SqlClient

Partial Public Class ModificaChiamata302
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Paints an axis-aligned rectangle pixel by pixel with inclusive corners, accepting the
    ''' corners in either order. The four branches only choose loop directions so that each loop
    ''' runs from the smaller coordinate to the larger. Pixels on an edge row or column get
    ''' ColoreEsterno and the rest get ColoreInterno. Example: (2,3)-(5,6) covers 4 by 4 pixels, 12
    ''' on the border and 4 inside (x 3..4, y 4..5). A rectangle with equal x or equal y values is
    ''' all border. SetPixel throws for coordinates outside the bitmap.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByRef ColoreInterno As System.Drawing.Color, ByRef ColoreEsterno As System.Drawing.Color)
        Dim CoordinataX As Long
        Dim CoordinataY As Long

        ' Equal y values fall to the Else branch, whose loop from y2 to y1 then runs exactly once.
        If y1 < y2 Then
            For CoordinataY = y1 To y2
                If x1 < x2 Then
                    For CoordinataX = x1 To x2
                        If CoordinataX = x1 Or CoordinataX = x2 Then
                            ' Columns x1 and x2 are the left and right edges, so every pixel in
                            ' them is border, whatever its row.
                            SupportoGrafico.SetPixel(CInt(CoordinataX), CInt(CoordinataY), ColoreEsterno)
                        ElseIf CoordinataY = y1 Or CoordinataY = y2 Then
                            ' Rows y1 and y2 are the top and bottom edges for the columns between
                            ' the two side edges.
                            SupportoGrafico.SetPixel(CInt(CoordinataX), CInt(CoordinataY), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(CoordinataX), CInt(CoordinataY), ColoreInterno)
                        End If
                    Next CoordinataX
                Else
                    ' Here x1 is not less than x2, so the columns run from x2 up to x1. The border
                    ' tests compare against both ends and give the same result in either order.
                    For CoordinataX = x2 To x1
                        If CoordinataX = x1 Or CoordinataX = x2 Then
                            SupportoGrafico.SetPixel(CInt(CoordinataX), CInt(CoordinataY), ColoreEsterno)
                        ElseIf CoordinataY = y1 Or CoordinataY = y2 Then
                            SupportoGrafico.SetPixel(CInt(CoordinataX), CInt(CoordinataY), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(CoordinataX), CInt(CoordinataY), ColoreInterno)
                        End If
                    Next CoordinataX
                End If
            Next CoordinataY
        Else
            ' Here y1 is not less than y2, so the rows run from y2 up to y1. The inner column
            ' logic is the same as in the first branch.
            For CoordinataY = y2 To y1
                If x1 < x2 Then
                    For CoordinataX = x1 To x2
                        If CoordinataX = x1 Or CoordinataX = x2 Then
                            SupportoGrafico.SetPixel(CInt(CoordinataX), CInt(CoordinataY), ColoreEsterno)
                        ElseIf CoordinataY = y1 Or CoordinataY = y2 Then
                            SupportoGrafico.SetPixel(CInt(CoordinataX), CInt(CoordinataY), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(CoordinataX), CInt(CoordinataY), ColoreInterno)
                        End If
                    Next CoordinataX
                Else
                    For CoordinataX = x2 To x1
                        If CoordinataX = x1 Or CoordinataX = x2 Then
                            SupportoGrafico.SetPixel(CInt(CoordinataX), CInt(CoordinataY), ColoreEsterno)
                        ElseIf CoordinataY = y1 Or CoordinataY = y2 Then
                            SupportoGrafico.SetPixel(CInt(CoordinataX), CInt(CoordinataY), ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(CInt(CoordinataX), CInt(CoordinataY), ColoreInterno)
                        End If
                    Next CoordinataX
                End If
            Next CoordinataY
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected print form's page count and page size into the control's state and shows
    ''' any failure in a message box. The form key comes from SIDModuloStampaChiamateSelezionato.
    ''' Returns True only if the connection, both queries and the form lookup all succeed. A field
    ''' whose step fails or is skipped keeps its previous value.
    ''' </summary>
    Public Function RecuperaDatiModuloStampa() As Boolean
        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim ComandoSQL As SqlCommand
        Dim Lettore As SqlDataReader
        Dim InErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim CodiceSQL As String = ""

        Try
            ' An open failure sets InErrore, skips both queries, and is reported by the final
            ' Else.
            Connessione.Open()
        Catch ECC As Exception
            InErrore = True
            MessaggioErrore = ECC.Message
        End Try

        If InErrore = False Then
            'stabilisce il numero delle pagine del modulo di stampa
            CodiceSQL = "Select count(*) as NumeroRecord"
            CodiceSQL = CodiceSQL & " from ModuliStampaPagine"
            CodiceSQL = CodiceSQL & " where SIDModuloStampa = @SIDModuloStampa"

            ComandoSQL = New SqlCommand(codiceSql, Connessione)
            ComandoSQL.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampaChiamateSelezionato)

            Try
                Lettore = ComandoSQL.ExecuteReader()
            Catch EAL1 As Exception
                InErrore = True
                MessaggioErrore = EAL1.Message
            End Try

            If InErrore = False Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        ' count(*) returns one row even when the form has no pages, so HasRows
                        ' holds whenever the query ran. GetInt32 matches the int type that
                        ' count(*) returns.
                        NumeroPagineNelModulo_internal = .GetInt32(0)
                    End If

                    ' The reader must be closed before the next ExecuteReader, because both
                    ' queries share one connection and it can hold only one open reader.
                    .Close()
                End With

                'stabilisce le dimensioni della pagina del modulo di stampa
                CodiceSql = "Select DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight"
                CodiceSql = CodiceSql & " from ModuliStampa"
                CodiceSql = CodiceSql & " where SIDModuloStampa = @SIDModuloStampa"

                ComandoSQL = New SqlCommand(codiceSql, Connessione)
                ComandoSQL.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampaChiamateSelezionato)

                Try
                    Lettore = ComandoSQL.ExecuteReader()
                Catch EAL1 As Exception
                    InErrore = True
                    MessaggioErrore = EAL1.Message
                End Try

                If InErrore = False Then
                    With Lettore
                        If .HasRows Then
                            .Read()

                            ' Columns 0 and 1 are selected but not read. GetInt32 does no
                            ' conversion, so PaginaWidth and PaginaHeight must be stored as SQL
                            ' int.
                            PaginaWidth = .GetInt32(2)
                            PaginaHeight = .GetInt32(3)
                        Else
                            ' A missing form counts as a failure, so the caller gets False even
                            ' though both queries ran.
                            InErrore = True
                            MsgBox(My.Resources.Il_modulo_specificato_non_è_stato_trovato_nel_database, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                        .Close()
                    End With
                Else
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' Reached on every path after a successful open, including caught query failures, so
            ' those errors do not leave the connection open.
            Connessione.Close()
        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return Not InErrore
    End Function

    ''' <summary>
    ''' Shared, so it needs no control instance. Reads AllarmeChiamate from
    ''' HKCU\Software\LogiXtica\Varie, opened read-only, into the ByRef argument. Returns False when
    ''' the key is absent or the value cannot be converted to Integer, and the argument then keeps
    ''' what the caller passed. A missing value inside an existing key reads as Nothing, which CInt
    ''' turns into 0, so that case returns True with 0.
    ''' </summary>
    Public Shared Function LeggiChiaveLogiXticaAllarmeChiamate(ByRef ValoreAllarmeChiamate As Integer) As Boolean
        Dim ChiaveLogiXtica As Microsoft.Win32.RegistryKey
        Dim Esito As Boolean

        ChiaveLogiXtica = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\LogiXtica\Varie", False)

        If Not ChiaveLogiXtica Is Nothing Then
            Try
                ' CInt throws for text that is not a number, and the Catch turns that into False
                ' instead of an error for the caller.
                ValoreAllarmeChiamate = CInt(ChiaveLogiXtica.GetValue("AllarmeChiamate"))
                Esito = True
            Catch ECC As Exception
                Esito = False
            End Try
            ' The key is closed after both outcomes, because the Try already absorbed any
            ' conversion error.
            ChiaveLogiXtica.Close()
        Else
            Esito = False
        End If

        Return Esito
    End Function

    ''' <summary>
    ''' Refreshes the control from the database only when a timeout, a server and a database are all
    ''' set; otherwise it just sets and clears the loading flag. The flag is raised first and
    ''' cleared last, so value changes fired while controls are filled do not mark the object as
    ''' modified through ModificaValori.
    ''' </summary>
    Public Sub CaricaControlli()
        FinestraInCaricamento = True

        ' And evaluates all three tests. A zero timeout or an empty name skips loading entirely
        ' and leaves the genealogy tab as it was.
        If ConnectionTimeOut_internal > 0 And NomeServer_internal <> "" And NomeDataBase_internal <> "" Then
            CaricaDatiLogiXbase()
            ' CaricaDatiGenealogia returns False only when its connection or its first query
            ' fails. The tab therefore disappears on database errors, not when a call has no
            ' relatives.
            If CaricaDatiGenealogia() = False Then
                ' The page is only removed from TabControlChiamata, so a later refresh that does
                ' find genealogy data adds it back.
                TabControlChiamata.TabPages.Remove(TabPageGenealogia)
            ElseIf Not TabControlChiamata.TabPages.Contains(TabPageGenealogia) Then
                ' Contains keeps the page from being added a second time when it is already shown.
                TabControlChiamata.TabPages.Add(TabPageGenealogia)
            End If
        End If

        FinestraInCaricamento = False
    End Sub

    ''' <summary>
    ''' Central change notifier. It sets OggettoModificato and raises ValoriDaModificare only when a
    ''' server name is set and no load is in progress. Trim treats a name made only of spaces as
    ''' empty.
    ''' </summary>
    Private Sub ModificaValori()
        If Trim(NomeServer_internal) <> "" AndAlso FinestraInCaricamento = False Then
            OggettoModificato = True
            RaiseEvent ValoriDaModificare()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds AlberoGenealogico from scratch. A root node sits on top, the genealogy's first call
    ''' goes under it, and every descendant goes below that, ordered by year and then number at each
    ''' level. The node for the call this control shows is bolded, marked with an arrow and stored
    ''' in NodoAlberoGenealogicoSelezionato. Returns True once the connection opens and the check
    ''' query on the current call runs, even if later steps fail or find no rows.
    ''' </summary>
    Public Function CaricaDatiGenealogia() As Boolean
        Dim Esito As Boolean = False
        ' Holds only the key of the call being shown; the upward walk to the first call starts
        ' from it.
        Dim OggettoChiamata As New StoredProcedures.OggettoChiamata300(SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)
        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim ComandoSQL As SqlCommand
        Dim Lettore As SqlDataReader
        Dim InErrore As Boolean
        Dim MessaggioErrore As String
        Dim CodiceSQL As String
        Dim OggettoChiamataMadre As StoredProcedures.OggettoChiamata300
        Dim NodoPadre, NodoFiglio, AddNodo As TreeNode
        Dim ChiamataChiusa, ChiamataSospesa As Boolean
        Dim OggettoChiamataPerAlbero As StoredProcedures.OggettoChiamata300
        Dim AnnoRiferimentoChiamataLetta As Short
        Dim NumeroChiamataLetta As Integer
        Dim SIDGuastoLetto As Guid
        Dim StringaPerAlbero As String = ""

        ' Clearing first means a failed refresh leaves an empty tree rather than a stale one.
        AlberoGenealogico.Nodes.Clear()

        'jumps into the first call of the genealogy and start from there
        'cycle IF the first call of the genealogy has been passed, it is enough to go throught the links AnnoRiferimentoChiamataMadre-NumeroChiamataMadre

        Try
            ' This connection serves only this method's own queries. The helpers called inside the
            ' reader loop open their own connections, because this one still has an open reader at
            ' that point and can hold only one at a time.
            Connessione.Open()
        Catch ECC As Exception
            InErrore = True
            MessaggioErrore = ECC.Message
        End Try

        If Not InErrore Then
            'reads the call
            CodiceSQL = "Select AnnoRiferimento"
            CodiceSQL = CodiceSQL & " from StoricoChiamate"
            CodiceSQL = CodiceSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            CodiceSQL = CodiceSQL & "   and AnnoRiferimento = @AnnoRiferimento"
            CodiceSQL = CodiceSQL & "   and NumeroChiamata = @NumeroChiamata"

            ComandoSQL = New SqlCommand(CodiceSQL, Connessione)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoSQL.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
            ComandoSQL.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)

            Try
                ' Only whether this query runs matters. The reader is closed unread, so a missing
                ' row for the current call does not stop the build.
                Lettore = ComandoSQL.ExecuteReader
            Catch ECC As Exception
                InErrore = True
                MessaggioErrore = ECC.Message
            End Try

            If Not InErrore Then
                With Lettore
                    .Close()
                End With

                'creates the genealogy node
                NodoPadre = New TreeNode(My.Resources.Genealogia)
                NodoPadre.SelectedImageKey = "CartellaChiusa"
                NodoPadre.ImageKey = "CartellaChiusa"

                ' The root's Tag holds the organization with year and number 0, so every node,
                ' root included, carries an OggettoChiamata300 for code that reads
                ' Tag.AnnoRiferimento and Tag.NumeroChiamata.
                OggettoChiamataPerAlbero = New StoredProcedures.OggettoChiamata300(SIDOrganizzazione, 0, 0)

                NodoPadre.Tag = OggettoChiamataPerAlbero

                AlberoGenealogico.Nodes.Add(NodoPadre)

                'searches the first call of genealogy
                OggettoChiamataMadre = CaricaPrimaChiamataGenealogia(OggettoChiamata)

                'reads the first call of the genealogy from StoricoChiamate
                CodiceSQL = "select AnnoRiferimento, NumeroChiamata, SIDGuasto, DataSospensione, DataChiusura"
                CodiceSQL = CodiceSQL & " from StoricoChiamate"
                CodiceSQL = CodiceSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                CodiceSQL = CodiceSQL & "   and AnnoRiferimento = @AnnoRiferimento"
                CodiceSQL = CodiceSQL & "   and NumeroChiamata = @NumeroChiamata"
                CodiceSQL = CodiceSQL & " order by AnnoRiferimento, Numerochiamata"

                ComandoSQL = New SqlCommand(CodiceSQL, Connessione)
                ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ' The key is the call found by the upward walk. That is the current call itself
                ' when it has no mother.
                ComandoSQL.Parameters.AddWithValue("@AnnoRiferimento", OggettoChiamataMadre.AnnoRiferimento)
                ComandoSQL.Parameters.AddWithValue("@NumeroChiamata", OggettoChiamataMadre.NumeroChiamata)

                Try
                    Lettore = ComandoSQL.ExecuteReader
                Catch ECC As Exception
                    InErrore = True
                    MessaggioErrore = ECC.Message
                End Try

                If Not InErrore Then
                    With Lettore
                        If .HasRows Then
                            .Read()

                            ' GetInt16 and GetInt32 do no conversion, so AnnoRiferimento must be
                            ' smallint and NumeroChiamata must be int in StoricoChiamate.
                            AnnoRiferimentoChiamataLetta = .GetInt16(0)
                            NumeroChiamataLetta = .GetInt32(1)
                            SIDGuastoLetto = .GetGuid(2)

                            Try
                                ' GetDateTime throws on a NULL column, so the Try turns "has a
                                ' suspension date" into a flag; the date value itself is
                                ' discarded.
                                .GetDateTime(3)
                                ChiamataSospesa = True
                            Catch
                                ChiamataSospesa = False
                            End Try

                            Try
                                .GetDateTime(4)
                                ChiamataChiusa = True
                            Catch
                                ChiamataChiusa = False
                            End Try

                            OggettoChiamataPerAlbero = New StoredProcedures.OggettoChiamata300(SIDOrganizzazione, AnnoRiferimentoChiamataLetta, NumeroChiamataLetta, SIDGuastoLetto, ChiamataSospesa, ChiamataChiusa)

                            ' The label is the number, a slash and the year, then the fault text
                            ' in parentheses and the localized status, for example "12/3 (fault
                            ' text) (status)".
                            StringaPerAlbero = NumeroChiamataLetta & "/" & AnnoRiferimentoChiamataLetta & " (" & CaricaStringaGuasto(OggettoChiamataPerAlbero) & ")"

                            ' Suspended wins over closed: a call with both dates is labelled and
                            ' coloured as suspended.
                            If ChiamataSospesa Then
                                StringaPerAlbero = StringaPerAlbero & " (" & My.Resources.Sospesa & ")"
                            ElseIf ChiamataChiusa Then
                                StringaPerAlbero = StringaPerAlbero & " (" & My.Resources.Chiusa & ")"
                            Else
                                StringaPerAlbero = StringaPerAlbero & " (" & My.Resources.Aperta & ")"
                            End If

                            NodoFiglio = New TreeNode(StringaPerAlbero)

                            NodoFiglio.Tag = OggettoChiamataPerAlbero

                            ' Marks the node of the call this control edits, comparing the tree
                            ' call's key with the control's own AnnoRiferimento and
                            ' NumeroChiamata.
                            If OggettoChiamataPerAlbero.AnnoRiferimento = AnnoRiferimento And OggettoChiamataPerAlbero.NumeroChiamata = NumeroChiamata Then
                                NodoFiglio.NodeFont = New Font(AlberoGenealogico.Font.FontFamily, AlberoGenealogico.Font.Size, System.Drawing.FontStyle.Bold)
                                NodoFiglio.Text = NodoFiglio.Text & " <-------------"
                                ' Kept so the node can be scrolled into view after all descendants
                                ' are added.
                                NodoAlberoGenealogicoSelezionato = NodoFiglio
                            End If

                            NodoFiglio.SelectedImageKey = "chiamata"
                            NodoFiglio.ImageKey = "chiamata"

                            If ChiamataSospesa Then
                                NodoFiglio.ForeColor = Drawing.Color.Blue
                            ElseIf ChiamataChiusa Then
                                NodoFiglio.ForeColor = Drawing.Color.Black
                            Else
                                NodoFiglio.ForeColor = Drawing.Color.Red
                            End If

                            NodoPadre.Nodes.Add(NodoFiglio)

                            ' Expanding here shows the first call even if no children follow.
                            NodoPadre.ExpandAll()
                        End If

                        .Close()
                    End With

                    'read DA table StoricoChiamateChiamateFiglie

                    'reads the table
                    CodiceSQL = "select StoricoChiamateChiamateFiglie.AnnoRiferimentoChiamataFiglia, StoricoChiamateChiamateFiglie.NumeroChiamataFiglia,"
                    CodiceSQL = CodiceSQL & "    StoricoChiamate.SIDGuasto, StoricoChiamate.DataSospensione, StoricoChiamate.DataChiusura"
                    CodiceSQL = CodiceSQL & " from StoricoChiamateChiamateFiglie"
                    CodiceSQL = CodiceSQL & " inner join StoricoChiamate"
                    CodiceSQL = CodiceSQL & "   on StoricoChiamateChiamateFiglie.SIDOrganizzazione = StoricoChiamate.SIDOrganizzazione"
                    CodiceSQL = CodiceSQL & "   and StoricoChiamateChiamateFiglie.AnnoRiferimentoChiamataFiglia = StoricoChiamate.AnnoRiferimento"
                    CodiceSQL = CodiceSQL & "   and StoricoChiamateChiamateFiglie.NumeroChiamataFiglia = StoricoChiamate.NumeroChiamata"
                    CodiceSQL = CodiceSQL & " where StoricoChiamateChiamateFiglie.SIDOrganizzazione = @SIDOrganizzazione"
                    CodiceSQL = CodiceSQL & "   and StoricoChiamateChiamateFiglie.AnnoRiferimento = @AnnoRiferimento"
                    CodiceSQL = CodiceSQL & "   and StoricoChiamateChiamateFiglie.NumeroChiamata = @NumeroChiamata"
                    CodiceSQL = CodiceSQL & " order by StoricoChiamateChiamateFiglie.AnnoRiferimentoChiamataFiglia, StoricoChiamateChiamateFiglie.NumeroChiamataFiglia"

                    ComandoSQL = New SqlCommand(CodiceSQL, Connessione)
                    ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoSQL.Parameters.AddWithValue("@AnnoRiferimento", OggettoChiamataMadre.AnnoRiferimento)
                    ComandoSQL.Parameters.AddWithValue("@NumeroChiamata", OggettoChiamataMadre.NumeroChiamata)

                    Try
                        Lettore = ComandoSQL.ExecuteReader
                    Catch ECC As Exception
                        InErrore = True
                        MessaggioErrore = ECC.Message
                    End Try

                    If Not InErrore Then
                        With Lettore
                            If .HasRows Then
                                ' For each child, the fault text and the HaFigli check each open
                                ' another connection while this reader stays open. A tree of n
                                ' calls therefore costs about 2n extra queries, plus one more for
                                ' each call that has children.
                                While .Read
                                    AnnoRiferimentoChiamataLetta = .GetInt16(0)
                                    NumeroChiamataLetta = .GetInt32(1)
                                    SIDGuastoLetto = .GetGuid(2)

                                    Try
                                        .GetDateTime(3)
                                        ChiamataSospesa = True
                                    Catch
                                        ChiamataSospesa = False
                                    End Try

                                    Try
                                        .GetDateTime(4)
                                        ChiamataChiusa = True
                                    Catch
                                        ChiamataChiusa = False
                                    End Try

                                    OggettoChiamataPerAlbero = New StoredProcedures.OggettoChiamata300(SIDOrganizzazione, AnnoRiferimentoChiamataLetta, NumeroChiamataLetta, SIDGuastoLetto, ChiamataSospesa, ChiamataChiusa)

                                    StringaPerAlbero = NumeroChiamataLetta & "/" & AnnoRiferimentoChiamataLetta & " (" & CaricaStringaGuasto(OggettoChiamataPerAlbero) & ")"

                                    If ChiamataSospesa Then
                                        StringaPerAlbero = StringaPerAlbero & " (" & My.Resources.Sospesa & ")"
                                    ElseIf ChiamataChiusa Then
                                        StringaPerAlbero = StringaPerAlbero & " (" & My.Resources.Chiusa & ")"
                                    Else
                                        StringaPerAlbero = StringaPerAlbero & " (" & My.Resources.Aperta & ")"
                                    End If

                                    AddNodo = New TreeNode(StringaPerAlbero)

                                    AddNodo.Tag = OggettoChiamataPerAlbero

                                    If OggettoChiamataPerAlbero.AnnoRiferimento = AnnoRiferimento And OggettoChiamataPerAlbero.NumeroChiamata = NumeroChiamata Then
                                        AddNodo.NodeFont = New Font(AlberoGenealogico.Font.FontFamily, AlberoGenealogico.Font.Size, System.Drawing.FontStyle.Bold)
                                        AddNodo.Text = AddNodo.Text & " <-------------"
                                        NodoAlberoGenealogicoSelezionato = AddNodo
                                    End If

                                    AddNodo.SelectedImageKey = "chiamata"
                                    AddNodo.ImageKey = "chiamata"

                                    If ChiamataSospesa Then
                                        AddNodo.ForeColor = Drawing.Color.Blue
                                    ElseIf ChiamataChiusa Then
                                        AddNodo.ForeColor = Drawing.Color.Black
                                    Else
                                        AddNodo.ForeColor = Drawing.Color.Red
                                    End If

                                    ' The first level of children hangs under the first call's
                                    ' node, not under the root.
                                    NodoFiglio.Nodes.Add(AddNodo)

                                    'search for children of the newly added node
                                    If HaFigli(AddNodo) Then
                                        ' Recursion is depth-first, so a child's whole subtree is
                                        ' added before the next sibling is read.
                                        CaricaSottochiamateAlberoGenealogico(AddNodo)
                                    End If
                                End While

                                ' Expanding after the loop opens every level the recursion built.
                                NodoPadre.ExpandAll()
                                ' EnsureVisible expands and scrolls as needed so the marked
                                ' current call is on screen.
                                NodoAlberoGenealogicoSelezionato.EnsureVisible()
                            End If

                            .Close()
                        End With
                    End If
                End If

                ' Set whenever the first query ran. If a later query fails, the tree is left
                ' partial and the method still returns True.
                Esito = True
            End If

            Connessione.Close()
        End If

        Return Esito
    End Function

    ''' <summary>
    ''' Reports whether the call in the node's Tag has any rows in StoricoChiamateChiamateFiglie,
    ''' counting them on a fresh connection. A connection or query failure yields False with no
    ''' message.
    ''' </summary>
    Public Function HaFigli(ByVal NodoPadre As TreeNode) As Boolean
        Dim Esito As Boolean = False
        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim ComandoSQL As SqlCommand
        Dim Lettore As SqlDataReader
        Dim InErrore As Boolean
        Dim MessaggioErrore As String
        Dim CodiceSQL As String

        Try
            Connessione.Open()
        Catch ECC As Exception
            InErrore = True
            MessaggioErrore = ECC.Message
        End Try

        If Not InErrore Then
            'read the table
            CodiceSQL = "select count(*)"
            CodiceSQL = CodiceSQL & " from StoricoChiamateChiamateFiglie"
            CodiceSQL = CodiceSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            CodiceSQL = CodiceSQL & "   and AnnoRiferimento = @AnnoRiferimento"
            CodiceSQL = CodiceSQL & "   and NumeroChiamata = @NumeroChiamata"

            ComandoSQL = New SqlCommand(CodiceSQL, Connessione)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ' Tag is read late-bound, so these members are resolved at run time and Tag must hold
            ' an object that has AnnoRiferimento and NumeroChiamata.
            ComandoSQL.Parameters.AddWithValue("@AnnoRiferimento", NodoPadre.Tag.AnnoRiferimento)
            ComandoSQL.Parameters.AddWithValue("@NumeroChiamata", NodoPadre.Tag.NumeroChiamata)

            Try
                Lettore = ComandoSQL.ExecuteReader
            Catch ECC As Exception
                InErrore = True
                MessaggioErrore = ECC.Message
            End Try

            If Not InErrore Then
                With Lettore
                    If .HasRows Then
                        .Read()

                        ' The count is not joined to StoricoChiamate, so a child link to a call
                        ' with no row still counts. CaricaSottochiamateAlberoGenealogico then
                        ' finds no row for that child and adds nothing for it.
                        If .GetInt32(0) > 0 Then
                            Esito = True
                        End If
                    End If

                    .Close()
                End With
            End If

            Connessione.Close()
        End If

        Return Esito
    End Function

    ''' <summary>
    ''' Adds one node under NodoPadre for each child call of the call in its Tag, in
    ''' year-then-number order, labelled and coloured as in CaricaDatiGenealogia. It recurses into
    ''' each child that HaFigli reports as a parent. Each level keeps its connection and reader open
    ''' while deeper levels run, so the nesting depth equals the number of connections open at once.
    ''' The recursion ends only if the child links contain no cycle.
    ''' </summary>
    Public Sub CaricaSottochiamateAlberoGenealogico(ByVal NodoPadre As TreeNode)
        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim ComandoSQL As SqlCommand
        Dim Lettore As SqlDataReader
        Dim InErrore As Boolean
        Dim MessaggioErrore As String
        Dim CodiceSQL As String
        Dim StringaPerAlbero As String = ""
        Dim NodoFiglio As TreeNode
        Dim ChiamataChiusa, ChiamataSospesa As Boolean
        Dim OggettoChiamataPerAlbero As LanleRix.StoredProcedures.OggettoChiamata300
        Dim AnnoRiferimentoChiamataLetta As Short
        Dim NumeroChiamataLetta As Integer
        Dim SIDGuastoLetto As Guid

        Try
            ' A failure here leaves NodoPadre without children and is not reported.
            Connessione.Open()
        Catch ECC As Exception
            InErrore = True
            MessaggioErrore = ECC.Message
        End Try

        If Not InErrore Then
            'read the table
            CodiceSql = "select StoricoChiamateChiamateFiglie.AnnoRiferimentoChiamataFiglia, StoricoChiamateChiamateFiglie.NumeroChiamataFiglia,"
            CodiceSql = CodiceSql & "    StoricoChiamate.SIDGuasto, StoricoChiamate.DataSospensione, StoricoChiamate.DataChiusura"
            CodiceSql = CodiceSql & " from StoricoChiamateChiamateFiglie"
            CodiceSql = CodiceSql & " inner join StoricoChiamate"
            CodiceSql = CodiceSql & "   on StoricoChiamateChiamateFiglie.SIDOrganizzazione = StoricoChiamate.SIDOrganizzazione"
            CodiceSql = CodiceSql & "   and StoricoChiamateChiamateFiglie.AnnoRiferimentoChiamataFiglia = StoricoChiamate.AnnoRiferimento"
            CodiceSql = CodiceSql & "   and StoricoChiamateChiamateFiglie.NumeroChiamataFiglia = StoricoChiamate.NumeroChiamata"
            CodiceSql = CodiceSql & " where StoricoChiamateChiamateFiglie.SIDOrganizzazione = @SIDOrganizzazione"
            CodiceSql = CodiceSql & "   and StoricoChiamateChiamateFiglie.AnnoRiferimento = @AnnoRiferimento"
            CodiceSql = CodiceSql & "   and StoricoChiamateChiamateFiglie.NumeroChiamata = @NumeroChiamata"
            CodiceSql = CodiceSql & " order by StoricoChiamateChiamateFiglie.AnnoRiferimentoChiamataFiglia, StoricoChiamateChiamateFiglie.NumeroChiamataFiglia"

            ComandoSQL = New SqlCommand(CodiceSQL, Connessione)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoSQL.Parameters.AddWithValue("@AnnoRiferimento", NodoPadre.Tag.AnnoRiferimento)
            ComandoSQL.Parameters.AddWithValue("@NumeroChiamata", NodoPadre.Tag.NumeroChiamata)

            Try
                Lettore = ComandoSQL.ExecuteReader
            Catch ECC As Exception
                InErrore = True
                MessaggioErrore = ECC.Message
            End Try

            If Not InErrore Then
                With Lettore
                    If .HasRows Then
                        While .Read
                            AnnoRiferimentoChiamataLetta = .GetInt16(0)
                            NumeroChiamataLetta = .GetInt32(1)
                            SIDGuastoLetto = .GetGuid(2)

                            Try
                                .GetDateTime(3)
                                ChiamataSospesa = True
                            Catch
                                ChiamataSospesa = False
                            End Try

                            Try
                                .GetDateTime(4)
                                ChiamataChiusa = True
                            Catch
                                ChiamataChiusa = False
                            End Try

                            OggettoChiamataPerAlbero = New LanleRix.StoredProcedures.OggettoChiamata300(SIDOrganizzazione, AnnoRiferimentoChiamataLetta, NumeroChiamataLetta, SIDGuastoLetto, ChiamataSospesa, ChiamataChiusa)

                            StringaPerAlbero = NumeroChiamataLetta & "/" & AnnoRiferimentoChiamataLetta & " (" & CaricaStringaGuasto(OggettoChiamataPerAlbero) & ")"

                            If ChiamataSospesa Then
                                StringaPerAlbero = StringaPerAlbero & " (" & My.Resources.Sospesa & ")"
                            ElseIf ChiamataChiusa Then
                                StringaPerAlbero = StringaPerAlbero & " (" & My.Resources.Chiusa & ")"
                            Else
                                StringaPerAlbero = StringaPerAlbero & " (" & My.Resources.Aperta & ")"
                            End If

                            NodoFiglio = New TreeNode(StringaPerAlbero)

                            NodoFiglio.Tag = OggettoChiamataPerAlbero

                            ' Compares against the control's own call key, so the current call is
                            ' marked wherever it sits in the subtree.
                            If OggettoChiamataPerAlbero.AnnoRiferimento = AnnoRiferimento And OggettoChiamataPerAlbero.NumeroChiamata = NumeroChiamata Then
                                NodoFiglio.NodeFont = New Font(AlberoGenealogico.Font.FontFamily, AlberoGenealogico.Font.Size, System.Drawing.FontStyle.Bold)
                                NodoFiglio.Text = NodoFiglio.Text & " <-------------"
                                NodoAlberoGenealogicoSelezionato = NodoFiglio
                            End If

                            NodoFiglio.SelectedImageKey = "chiamata"
                            NodoFiglio.ImageKey = "chiamata"

                            If ChiamataSospesa Then
                                NodoFiglio.ForeColor = Drawing.Color.Blue
                            ElseIf ChiamataChiusa Then
                                NodoFiglio.ForeColor = Drawing.Color.Black
                            Else
                                NodoFiglio.ForeColor = Drawing.Color.Red
                            End If

                            ' The node is attached before recursing, so deeper nodes go into the
                            ' tree as they are built.
                            NodoPadre.Nodes.Add(NodoFiglio)

                            'search for children of the newly added node
                            If HaFigli(NodoFiglio) Then
                                ' HaFigli costs one count query per node; a node without children
                                ' opens no further connection for its own subtree.
                                CaricaSottochiamateAlberoGenealogico(NodoFiglio)
                            End If
                        End While
                    End If

                    .Close()
                End With
            End If

            Connessione.Close()
        End If
    End Sub

    ''' <summary>
    ''' Walks mother links upward until it reaches a call whose mother year is 0, or whose mother
    ''' cannot be loaded, and returns that call. Example: 12/3 has mother 7/3, and 7/3 has mother
    ''' 0/0, so 12/3 yields 7/3. The walk ends only if the mother links contain no cycle.
    ''' </summary>
    Private Function CaricaPrimaChiamataGenealogia(ByVal OggettoChiamataFiglia As StoredProcedures.OggettoChiamata300) As StoredProcedures.OggettoChiamata300
        ' CaricaChiamataMadre runs once per level: the run that checks a mother can be loaded also
        ' gives the next link. Each run opens its own connection, so a chain of n mothers costs
        ' about n queries.
        Dim Chiamata As StoredProcedures.OggettoChiamata300 = OggettoChiamataFiglia
        Dim Madre As StoredProcedures.OggettoChiamata300 = CaricaChiamataMadre(Chiamata)
        ' Madre is Nothing when the input call's own row is missing or the query fails. The loop
        ' is then skipped and the input comes back unchanged.
        Do While Madre IsNot Nothing AndAlso Madre.AnnoRiferimento <> 0
            Dim MadreDellaMadre As StoredProcedures.OggettoChiamata300 = CaricaChiamataMadre(Madre)
            ' The walk moves up only after the mother's own row has been read, so the result is
            ' the input or a call whose row exists.
            If MadreDellaMadre Is Nothing Then Exit Do
            Chiamata = Madre
            Madre = MadreDellaMadre
        Loop
        Return Chiamata
    End Function

    ''' <summary>
    ''' Looks up the mother link of one call and returns it as a new OggettoChiamata300 holding only
    ''' organization, year and number. Returns Nothing when the connection fails, the query fails or
    ''' the call has no row. A year of 0 in the result is how CaricaPrimaChiamataGenealogia
    ''' recognises a call without a mother.
    ''' </summary>
    Public Function CaricaChiamataMadre(ByVal OggettoChiamataFiglia As StoredProcedures.OggettoChiamata300) As StoredProcedures.OggettoChiamata300
        Dim Esito As StoredProcedures.OggettoChiamata300 = Nothing
        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim ComandoSQL As SqlCommand
        Dim Lettore As SqlDataReader
        Dim InErrore, Letto As Boolean
        Dim MessaggioErrore As String
        Dim CodiceSQL As String
        Dim AnnoRiferimentoChiamataMadre As Short
        Dim NumeroChiamataMadre As Integer

        Try
            Connessione.Open()
        Catch ECC As Exception
            InErrore = True
            MessaggioErrore = ECC.Message
        End Try

        If Not InErrore Then
            'cerca il codice AnnoRiferimentoChiamataMadre, NumeroChiamataMadre della chiamata in questione
            CodiceSQL = "Select AnnoRiferimentoChiamataMadre, NumeroChiamataMadre"
            CodiceSQL = CodiceSQL & " from StoricoChiamate"
            CodiceSQL = CodiceSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            CodiceSQL = CodiceSQL & "   and AnnoRiferimento = @AnnoRiferimento"
            CodiceSQL = CodiceSQL & "   and NumeroChiamata = @NumeroChiamata"

            ComandoSQL = New SqlCommand(CodiceSQL, Connessione)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoSQL.Parameters.AddWithValue("@AnnoRiferimento", OggettoChiamataFiglia.AnnoRiferimento)
            ComandoSQL.Parameters.AddWithValue("@NumeroChiamata", OggettoChiamataFiglia.NumeroChiamata)

            Try
                Lettore = ComandoSQL.ExecuteReader
            Catch ECC As Exception
                ' Letto here marks a failed query. When it is set, the reader is skipped and Esito
                ' stays Nothing.
                Letto = True
                MessaggioErrore = ECC.Message
            End Try

            If Not Letto Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        ' GetInt16 and GetInt32 do no conversion and throw on NULL, so the mother
                        ' columns must be smallint and int and filled in for every call read here.
                        AnnoRiferimentoChiamataMadre = .GetInt16(0)
                        NumeroChiamataMadre = .GetInt32(1)
                        Esito = New StoredProcedures.OggettoChiamata300(SIDOrganizzazione, AnnoRiferimentoChiamataMadre, NumeroChiamataMadre)
                    End If

                    .Close()
                End With
            End If

            Connessione.Close()
        End If

        Return Esito
    End Function

    ''' <summary>
    ''' Returns the trimmed DescrizioneGuasto for the call's SIDGuasto within the organization, for
    ''' use in the tree labels. When there is no row, or the connection or query fails, Esito is
    ''' never assigned and comes back Nothing. The callers' string concatenation renders that as
    ''' empty, giving labels such as "12/3 () (status)".
    ''' </summary>
    Public Function CaricaStringaGuasto(ByVal OggettoChiamata As StoredProcedures.OggettoChiamata300) As String
        Dim Esito As String
        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim ComandoSQL As SqlCommand
        Dim Lettore As SqlDataReader
        Dim InErrore, Letto As Boolean
        Dim MessaggioErrore As String
        Dim CodiceSQL As String

        Try
            Connessione.Open()
        Catch ECC As Exception
            InErrore = True
            MessaggioErrore = ECC.Message
        End Try

        If Not InErrore Then
            'cerca la descrizione del guasto della chiamata che viene passata come parametro
            CodiceSQL = "Select DescrizioneGuasto"
            CodiceSQL = CodiceSQL & " from Tipiguasto"
            CodiceSQL = CodiceSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            CodiceSQL = CodiceSQL & "   and SIDGuasto = @SIDGuasto"

            ComandoSQL = New SqlCommand(CodiceSQL, Connessione)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoSQL.Parameters.AddWithValue("@SIDGuasto", OggettoChiamata.SIDGuasto)

            Try
                Lettore = ComandoSQL.ExecuteReader
            Catch ECC As Exception
                Letto = True
                MessaggioErrore = ECC.Message
            End Try

            If Not Letto Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        ' Trim removes padding, such as that of fixed-width char columns, so
                        ' labels stay compact.
                        Esito = Trim(.GetString(0))
                    End If

                    .Close()
                End With
            End If

            ' The connection is closed after the reader, on every path where it was opened.
            Connessione.Close()
        End If

        Return Esito
    End Function

End Class
