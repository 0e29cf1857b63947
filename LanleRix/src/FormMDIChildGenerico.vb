' Serves as the base window for the program's MDI children that show data in the GrigliaDatiVB
' grid. It keeps the connection details and state flags that subclasses fill in, and exposes them
' through read-only or plain properties. Form and grid events are caught here and passed on to
' overridable Esegui methods that do nothing by default, so a subclass changes behaviour by
' overriding those methods instead of handling the events. SalvaTabella writes the visible grid
' columns to a tab-separated Unicode text file and drives the main window's progress bar and
' cursor while it writes. TogliCaratteriNonValidi keeps tabs and line breaks inside values from
' splitting fields or records. The file also sizes a new window against the main window's client
' area and caches a styled font for grid cells.
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.ImageControls
Imports System.IO

Public Class FormMDIChildGenerico

    ''' <summary>
    ''' The base version only shows the Comando_non_disponibile_per_la_finestra_corrente message as
    ''' information, so a window that supports this command must override it, and any other window
    ''' answers with that message.
    ''' </summary>
    Public Overridable Sub AttivaGrafico()
        MsgBox(My.Resources.Resources.Comando_non_disponibile_per_la_finestra_corrente, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
    End Sub

    Protected FinestraGenitore_internal As FormMDIChildGenerico 'Mantiene il riferimento alla finestra genitrice

    ''' <summary>
    ''' Read by GrigliaDatiVB_MouseMove: while it is True, the pointer over the grid shows the wait
    ''' cursor. Subclasses set it around their grid loading.
    ''' </summary>
    Protected SwCaricamentoGrigliaDatiInEsecuzione_internal As Boolean = False
    ''' <summary>
    ''' These two flags back HaUnGrafico and HaUnaQuerySQL. Nothing in this class reads them apart
    ''' from those properties.
    ''' </summary>
    Protected SwGraficoCollegato_internal As Boolean = False
    Protected SwQuerySQLCollegata_internal As Boolean = False

    ''' <summary>
    ''' Both names start as empty strings until a subclass fills them in. Outside code can only read
    ''' them, through NomeServer and NomeDatabase.
    ''' </summary>
    Protected NomeServer_internal As String = ""
    Protected NomeDataBase_internal As String = ""
    ''' <summary>
    ''' Connection timeout the window was opened with; the list windows pass it to their database calls.
    ''' </summary>
    Protected ConnectionTimeOut_internal As Short
    ReadOnly Property NomeServer() As String
        Get
            Return NomeServer_internal
        End Get
    End Property
    ReadOnly Property NomeDatabase() As String
        Get
            Return NomeDataBase_internal
        End Get
    End Property
    Protected h As Short
    Protected VersioneDataBase_internal As Version
    ''' <summary>
    ''' Exposed read-only through TipoQuery, so only this class and its subclasses can change it.
    ''' </summary>
    Protected TipoQuerySQL_internal As TipoQuerySQL
    ReadOnly Property TipoQuery() As TipoQuerySQL
        Get
            Return TipoQuerySQL_internal
        End Get
    End Property

    ''' <summary>
    ''' Asks for a file name, opens the file, writes one header line of visible column titles and
    ''' then one line per grid row, and closes the file. Every write is wrapped so that the first
    ''' failure shows its message and stops the export. Overridable so a window can export in its
    ''' own way.
    ''' </summary>
    Public Overridable Sub SalvaTabella()
        Dim MySaveFile As New SaveFileDialog()
        Dim MyStreamFileTestoDataSet As Stream
        Dim MyStreamWriterFileTestoDataSet As StreamWriter
        Dim x As Long
        Dim k As Integer
        Dim Campo As DataGridViewCell
        Dim ImmagineTestoCella As New DataGridViewImageAndTextCell
        ' Despite its name, this flag turns True as soon as any step fails. Every later step
        ' checks it, so after the first failure nothing more is written and no success message
        ' appears.
        Dim NessunErrore As Boolean = False
        ' Mm is used only to turn the window title into the proposed file name.
        Dim Mm As New ModuliComuni.ModuliComuni(h)
        Dim StringaScrittura As String = ""
        ' DefaultExt is added when the user types a name with no extension. FilterIndex is
        ' 1-based, so 2 selects the tsv filter, the second one in Filter.
        MySaveFile.DefaultExt = "tsv"
        MySaveFile.FileName = Mm.ModificaCaratteriErrati(Me.Text)
        MySaveFile.Filter = My.Resources.Resources.Tutti_i_file + " (*.*)|*.*|" + My.Resources.Resources.File_di_testo_separati_da_tabulazione + " (*.tsv)|*.tsv"
        MySaveFile.FilterIndex = 2
        MySaveFile.RestoreDirectory = True

        ' If the user cancels the dialog, the method returns without touching any file.
        If MySaveFile.ShowDialog() = DialogResult.OK Then

            ' Processes pending window messages, such as repainting the area the dialog covered,
            ' before the export starts.
            Application.DoEvents()

            ' Work happens only when the chosen extension, made upper case, is TSV; with any other
            ' extension the Select matches nothing and no file is opened.
            Select Case UCase(LanleRix.Forms.ModuloFunzioni.RecuperaEstensione(MySaveFile.FileName))
                Case "TSV"
                    Try
                        ' OpenFile creates or overwrites the chosen file. If it throws, the error
                        ' is shown and the flag keeps the writer from being created.
                        MyStreamFileTestoDataSet = MySaveFile.OpenFile()
                    Catch Ex As Exception
                        MsgBox(My.Resources.Resources.Impossibile_aprire_il_file_Il_sistema_ha_risposto_con_il_messaggio + " " + Ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        NessunErrore = True
                    End Try

                    If NessunErrore = False Then
                        ' Encoding.Unicode writes UTF-16 little-endian text with a byte order
                        ' mark.
                        MyStreamWriterFileTestoDataSet = New StreamWriter(MyStreamFileTestoDataSet, System.Text.Encoding.Unicode)

                        If Not MyStreamWriterFileTestoDataSet Is Nothing Then

                            ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                            ' The maximum equals the row count, and Value is later set to each row
                            ' index from 0 to Count - 1, so it never exceeds the maximum.
                            ModuloInizio.FinestraMDIMain_global.ProgressBarCaricamentoDati.Maximum = GrigliaDatiVB.Rows.Count
                            ModuloInizio.FinestraMDIMain_global.ProgressBarCaricamentoDati.Visible = True

                            ' Header pass: each visible column's title is cleaned and followed by
                            ' a tab, except in the last column. Hidden columns write nothing, so
                            ' with visible columns A, B, C the line is A, tab, B, tab, C.
                            For k = 0 To GrigliaDatiVB.Columns.Count - 1
                                If k < GrigliaDatiVB.Columns.Count - 1 Then
                                    If GrigliaDatiVB.Columns(k).Visible = True Then
                                        StringaScrittura = TogliCaratteriNonValidi(GrigliaDatiVB.Columns(k).HeaderText) + Chr(9)
                                        Try
                                            MyStreamWriterFileTestoDataSet.Write(StringaScrittura)
                                        Catch Ex As Exception
                                            NessunErrore = True
                                            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                        End Try
                                    End If
                                Else
                                    If GrigliaDatiVB.Columns(k).Visible = True Then
                                        StringaScrittura = TogliCaratteriNonValidi(GrigliaDatiVB.Columns(k).HeaderText)
                                        Try
                                            MyStreamWriterFileTestoDataSet.Write(StringaScrittura)
                                        Catch Ex As Exception
                                            NessunErrore = True
                                            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                        End Try
                                    End If
                                    ' The line end is written after the last column whether or not
                                    ' that column is visible. This keeps exactly one header line
                                    ' before the data rows.
                                    If NessunErrore = False Then
                                        Try
                                            MyStreamWriterFileTestoDataSet.WriteLine("")
                                        Catch Ex As Exception
                                            NessunErrore = True
                                            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                        End Try
                                    End If
                                End If
                                ' Leaves the header loop at the first failed write, so the Else
                                ' branch below closes the file without writing rows.
                                If NessunErrore = True Then Exit For
                            Next

                            If NessunErrore = False Then

                                ' With no rows this loop does nothing, and the file holds only the
                                ' header line but still reports success.
                                For x = 0 To GrigliaDatiVB.Rows.Count - 1
                                    ModuloInizio.FinestraMDIMain_global.ProgressBarCaricamentoDati.Value = x
                                    For k = 0 To GrigliaDatiVB.Columns.Count - 1
                                        Campo = GrigliaDatiVB.Rows(x).Cells(k)
                                        If k < GrigliaDatiVB.Columns.Count - 1 Then
                                            If GrigliaDatiVB.Columns(k).Visible = True Then
                                                ' The cell's exact type name is compared, so a
                                                ' subclass of either cell type falls to Case Else
                                                ' and is written from its tooltip or Value.
                                                Select Case Campo.GetType.ToString
                                                    Case GetType(DataGridViewTextBoxCell).ToString
                                                        ' A non-blank tooltip takes precedence over the
                                                        ' cell's value. A tooltip of only spaces counts as
                                                        ' blank because of Trim.
                                                        If Trim(Campo.ToolTipText) <> "" Then
                                                            StringaScrittura = TogliCaratteriNonValidi(Campo.ToolTipText.ToString) + Chr(9)
                                                        Else
                                                            Try
                                                                ' When Value is Nothing, ToString throws. The catch
                                                                ' then writes a lone tab, so an empty cell still
                                                                ' fills its field and keeps later columns aligned.
                                                                StringaScrittura = TogliCaratteriNonValidi(Campo.Value.ToString) + Chr(9)
                                                            Catch Ex As Exception
                                                                StringaScrittura = Chr(9)
                                                            End Try
                                                        End If
                                                        Try
                                                            MyStreamWriterFileTestoDataSet.Write(StringaScrittura)
                                                        Catch Ex As Exception
                                                            NessunErrore = True
                                                            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                                        End Try
                                                    Case GetType(DataGridViewImageAndTextCell).ToString
                                                        ' The cell is used as a DataGridViewImageAndTextCell
                                                        ' here, and its Testo property is exported instead
                                                        ' of Value.
                                                        ImmagineTestoCella = Campo
                                                        If Trim(ImmagineTestoCella.ToolTipText) <> "" Then
                                                            StringaScrittura = TogliCaratteriNonValidi(ImmagineTestoCella.ToolTipText.ToString) + Chr(9)
                                                        Else
                                                            Try
                                                                StringaScrittura = TogliCaratteriNonValidi(ImmagineTestoCella.Testo.ToString) + Chr(9)
                                                            Catch Ex As Exception
                                                                StringaScrittura = Chr(9)
                                                            End Try
                                                        End If
                                                        Try
                                                            MyStreamWriterFileTestoDataSet.Write(StringaScrittura)
                                                        Catch Ex As Exception
                                                            NessunErrore = True
                                                            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                                        End Try
                                                    Case Else
                                                        If Trim(Campo.ToolTipText) <> "" Then
                                                            StringaScrittura = TogliCaratteriNonValidi(Campo.ToolTipText.ToString) + Chr(9)
                                                        Else
                                                            Try
                                                                StringaScrittura = TogliCaratteriNonValidi(Campo.Value.ToString) + Chr(9)
                                                            Catch Ex As Exception
                                                                StringaScrittura = Chr(9)
                                                            End Try
                                                        End If
                                                        Try
                                                            MyStreamWriterFileTestoDataSet.Write(StringaScrittura)
                                                        Catch Ex As Exception
                                                            NessunErrore = True
                                                            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                                        End Try
                                                End Select
                                            End If
                                        Else
                                            ' The last column follows the same rules but writes no
                                            ' trailing tab; on failure to read the value, an empty
                                            ' string stands for the field.
                                            If GrigliaDatiVB.Columns(k).Visible = True Then
                                                Select Case Campo.GetType.ToString
                                                    Case GetType(DataGridViewTextBoxCell).ToString
                                                        If Trim(Campo.ToolTipText) <> "" Then
                                                            StringaScrittura = TogliCaratteriNonValidi(Campo.ToolTipText.ToString)
                                                        Else
                                                            Try
                                                                StringaScrittura = TogliCaratteriNonValidi(Campo.Value.ToString)
                                                            Catch Ex As Exception
                                                                StringaScrittura = ""
                                                            End Try
                                                        End If
                                                        Try
                                                            MyStreamWriterFileTestoDataSet.Write(StringaScrittura)
                                                        Catch Ex As Exception
                                                            NessunErrore = True
                                                            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                                        End Try
                                                    Case GetType(DataGridViewImageAndTextCell).ToString
                                                        ImmagineTestoCella = Campo
                                                        If Trim(ImmagineTestoCella.ToolTipText) <> "" Then
                                                            StringaScrittura = TogliCaratteriNonValidi(ImmagineTestoCella.ToolTipText.ToString)
                                                        Else
                                                            Try
                                                                StringaScrittura = TogliCaratteriNonValidi(ImmagineTestoCella.Testo.ToString)
                                                            Catch Ex As Exception
                                                                StringaScrittura = ""
                                                            End Try
                                                        End If
                                                        Try
                                                            MyStreamWriterFileTestoDataSet.Write(StringaScrittura)
                                                        Catch Ex As Exception
                                                            NessunErrore = True
                                                            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                                        End Try
                                                    ' In the last column, cell types other than the two
                                                    ' matched above write their tooltip or value, as in
                                                    ' the other columns.
                                                    Case Else
                                                        If Trim(Campo.ToolTipText) <> "" Then
                                                            StringaScrittura = TogliCaratteriNonValidi(Campo.ToolTipText.ToString)
                                                        Else
                                                            Try
                                                                StringaScrittura = TogliCaratteriNonValidi(Campo.Value.ToString)
                                                            Catch Ex As Exception
                                                                StringaScrittura = ""
                                                            End Try
                                                        End If
                                                        Try
                                                            MyStreamWriterFileTestoDataSet.Write(StringaScrittura)
                                                        Catch Ex As Exception
                                                            NessunErrore = True
                                                            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                                        End Try
                                                End Select
                                            End If
                                            ' The line end closes each record, so each grid row
                                            ' becomes exactly one line.
                                            If NessunErrore = False Then
                                                Try
                                                    MyStreamWriterFileTestoDataSet.WriteLine("")
                                                Catch Ex As Exception
                                                    NessunErrore = True
                                                    MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                                End Try
                                            End If
                                        End If
                                        If NessunErrore = True Then Exit For
                                    Next
                                    ' A failure inside the column loop exits only that loop; this
                                    ' second check also leaves the row loop.
                                    If NessunErrore = True Then Exit For
                                Next

                                ' Close flushes the buffered text into the file. A failure here is
                                ' reported too and suppresses the success message.
                                Try
                                    MyStreamWriterFileTestoDataSet.Close()
                                Catch Ex As Exception
                                    NessunErrore = True
                                    MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                End Try

                                ' The success message appears only when opening, every write and
                                ' the close all succeeded.
                                If NessunErrore = False Then
                                    MsgBox(My.Resources.Resources.Il_file_è_stato_salvato_correttamente, MsgBoxStyle.Information, My.Resources.Resources.Salvataggio_file)
                                End If

                                ModuloInizio.FinestraMDIMain_global.ProgressBarCaricamentoDati.Visible = False
                                ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default

                            Else
                                ' Reached only when the header failed. The file is closed quietly
                                ' because that error has already been shown, and the main window's
                                ' progress bar and cursor are restored as on the normal path.
                                Try
                                    MyStreamWriterFileTestoDataSet.Close()
                                Catch Ex As Exception
                                End Try
                                ModuloInizio.FinestraMDIMain_global.ProgressBarCaricamentoDati.Visible = False
                                ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
                            End If

                        End If

                    End If

            End Select

        End If

    End Sub

    ''' <summary>
    ''' Returns a copy of the text in which each tab, line feed, vertical tab and carriage return
    ''' becomes one space, so a value cannot add fields or lines to the export. For example, "a",
    ''' CR, LF, "b" becomes "a", two spaces, "b".
    ''' </summary>
    Public Function TogliCaratteriNonValidi(ByVal Stringa As String) As String
        Dim n As Integer
        Dim StringaDiRitorno As String = ""

        ' Len returns 0 for Nothing, so a Nothing or empty input gives an empty string. Mid is
        ' 1-based, so n runs from 1 to the length.
        For n = 1 To Len(Stringa)
            Select Case Mid(Stringa, n, 1)
                Case Chr(9), Chr(10), Chr(11), Chr(13)
                    StringaDiRitorno = StringaDiRitorno + " "
                Case Else
                    StringaDiRitorno = StringaDiRitorno + Mid(Stringa, n, 1)
            End Select
        Next

        Return StringaDiRitorno

    End Function


    ''' <summary>
    ''' HaUnGrafico and HaUnaQuerySQL simply read and write their flags with no side effects.
    ''' </summary>
    Property HaUnGrafico() As Boolean
        Get
            Return SwGraficoCollegato_internal
        End Get
        Set(ByVal Value As Boolean)
            SwGraficoCollegato_internal = Value
        End Set
    End Property

    Property HaUnaQuerySQL() As Boolean
        Get
            Return SwQuerySQLCollegata_internal
        End Get
        Set(ByVal Value As Boolean)
            SwQuerySQLCollegata_internal = Value
        End Set
    End Property

    ''' <summary>
    ''' Load is forwarded to EseguiLoad, which a subclass overrides to do its own setup.
    ''' </summary>
    Private Sub FormMDIChildGenerico_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        EseguiLoad()
    End Sub
    ''' <summary>
    ''' FormClosing is forwarded to EseguiClosing with its arguments. An override can set e.Cancel
    ''' to True to keep the window open.
    ''' </summary>
    Private Sub FormMDIChildGenerico_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.FormClosing
        EseguiClosing(sender, e)
    End Sub
    Overridable Sub EseguiLoad()
    End Sub
    Overridable Sub EseguiClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
    End Sub

    ''' <summary>
    ''' Sets the window to 80% of the main window's client height, and to 80% of its client width
    ''' after removing the structure panel's width. For a 1000 by 800 client area with a 200-wide
    ''' panel shown, Int floors both results to 640.
    ''' </summary>
    Friend Sub CalcolaDimensioniInizialiFinestra()
        Dim DimensioneStruttura As Long = 0
        ' The panel width counts only while ToolStripButtonStruttura is checked; otherwise the
        ' full client width is used.
        If ModuloInizio.FinestraMDIMain_global.ToolStripButtonStruttura.Checked = True Then
            DimensioneStruttura = ModuloInizio.FinestraMDIMain_global.Asset1.Width
        End If
        Me.Height = Int(ModuloInizio.FinestraMDIMain_global.ClientSize.Height * 80 / 100)
        Me.Width = Int((ModuloInizio.FinestraMDIMain_global.ClientSize.Width - DimensioneStruttura) * 80 / 100)
    End Sub

    ''' <summary>
    ''' Each grid event handler below only passes its arguments on to the matching overridable
    ''' method, whose base body is empty.
    ''' </summary>
    Private Sub GrigliaDatiVB_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GrigliaDatiVB.MouseDown
        EseguiGrigliaDatiVBMouseDown(sender, e)
    End Sub
    Public Overridable Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Private Sub GrigliaDatiVB_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GrigliaDatiVB.CellMouseDoubleClick
        EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)
    End Sub
    Public Overridable Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
    End Sub
    Private Sub GrigliaDatiVB_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GrigliaDatiVB.CellMouseDown
        EseguiGrigliaDatiVBCellMouseDown(sender, e)
    End Sub
    Public Overridable Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
    End Sub
    Private Sub GrigliaDatiVB_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles GrigliaDatiVB.ColumnDisplayIndexChanged
        EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)
    End Sub
    Public Overridable Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
    End Sub

    ''' <summary>
    ''' The cursor is set on every mouse move over the grid, so it follows changes in the loading
    ''' flag as soon as the mouse moves.
    ''' </summary>
    Private Sub GrigliaDatiVB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GrigliaDatiVB.MouseMove
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            Cursor = Cursors.Default
        Else
            Cursor = Cursors.WaitCursor
        End If
    End Sub
    ''' <summary>The grid's font with Stile added, for the cells of the list windows: one font is kept and
    ''' made again only when the grid's font or the style asked for changes, not one per cell.</summary>
    Protected Function FontCella(ByVal Stile As Drawing.FontStyle) As Drawing.Font
        ' When the grid font already has every requested style bit, that font is returned directly
        ' and no new font is made. For example, a bold grid font asked for Bold gives back the
        ' grid font itself.
        If (GrigliaDatiVB.Font.Style Or Stile) = GrigliaDatiVB.Font.Style Then Return GrigliaDatiVB.Font
        ' The cached font is rebuilt when none exists yet, when the grid's Font is a different
        ' object from the one the cache was built from (compared by reference), or when the
        ' combined style differs. For a Regular grid font, asking for Bold and then for Italic
        ' rebuilds it each time.
        If FontCellaCache Is Nothing OrElse FontCellaBase IsNot GrigliaDatiVB.Font OrElse FontCellaCache.Style <> (GrigliaDatiVB.Font.Style Or Stile) Then
            FontCellaCache = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Stile)
            FontCellaBase = GrigliaDatiVB.Font
        End If
        Return FontCellaCache
    End Function
    ''' <summary>
    ''' FontCellaCache holds the last styled font. FontCellaBase holds the grid font it was made
    ''' from, so a change of the grid's font can be detected.
    ''' </summary>
    Private FontCellaCache As Drawing.Font
    Private FontCellaBase As Drawing.Font
End Class
