' These tests check that the custom image controls select, raise events and paint as the program
' expects. Each test adds its control to one shared form through Mostra, which shows the form and
' pumps messages so that Load handlers run. List entries are painted by calling the inner list's
' protected OnDrawItem through reflection onto a white bitmap. Pixel (8,8) is then compared with
' the entry image's colour, and the area right of the image is scanned for dark pixels as proof of
' text. Inner controls that are not public are read through reflection, and Dispose frees the form
' together with every control added to it.
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports LanleRix.ImageControls
Imports Xunit

' Part 003: the image controls the forms put on screen, under Mono's WinForms (Xvfb).
' Each control sits on a shown form so that its Load handler runs as in the program.
Public Class ImageControlsTest
    Implements IDisposable

    ''' <summary>
    ''' xUnit creates a new class instance for each test, so every test gets its own empty form.
    ''' </summary>
    Private ReadOnly Finestra As New Form With {.ShowInTaskbar = False}

    ''' <summary>
    ''' DoEvents handles the pending messages before the control is handed back, so the control is
    ''' fully loaded. The result is typed as the argument so that tests can keep using its own
    ''' members.
    ''' </summary>
    Private Function Mostra(Of T As Control)(Controllo As T) As T
        Finestra.Controls.Add(Controllo)
        Finestra.Show()
        Application.DoEvents()
        Return Controllo
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Finestra.Dispose()
    End Sub

    ''' <summary>
    ''' A solid 16x16 square fills the whole 16-pixel row, so any sample point inside it, such as
    ''' (8,8), gives the colour.
    ''' </summary>
    Private Shared Function Quadrato(Colore As Color) As Bitmap
        Dim B As New Bitmap(16, 16)
        Using G = Graphics.FromImage(B)
            G.Clear(Colore)
        End Using
        Return B
    End Function

    Private Shared Function Voce(Testo As String, Immagine As Image) As ImageControlItem
        Return New ImageControlItem With {.Text = Testo, .Image = Immagine}
    End Function

    ' Raises the inner list's DrawItem for one entry onto a white bitmap, as Windows does when it paints the entry.
    Private Shared Function DisegnaVoce(Lista As Control, Indice As Integer) As Bitmap
        ' The bitmap is the same size as the drawing rectangle, 200x16, so no part of the entry is
        ' clipped.
        Dim B As New Bitmap(200, 16)
        Using G = Graphics.FromImage(B)
            G.Clear(Color.White)
            Dim OnDrawItem = Lista.GetType().GetMethod("OnDrawItem", BindingFlags.Instance Or BindingFlags.NonPublic)
            ' Black text on a white background with DrawItemState.None draws the entry as
            ' unselected, so dark pixels can only come from the text.
            OnDrawItem.Invoke(Lista, {New DrawItemEventArgs(G, Lista.Font, New Rectangle(0, 0, 200, 16), Indice, DrawItemState.None, Color.Black, Color.White)})
        End Using
        Return B
    End Function

    ''' <summary>
    ''' The scan starts at x=20 so that the 16-pixel image is skipped. This matters: pure red and
    ''' blue have brightness exactly 0.5 and would not count, but Color.Green (0,128,0) has about
    ''' 0.25 and would.
    ''' </summary>
    Private Shared Function TestoDisegnato(B As Bitmap) As Boolean
        For X = 20 To B.Width - 1
            For Y = 0 To B.Height - 1
                If B.GetPixel(X, Y).GetBrightness() < 0.5 Then Return True
            Next
        Next
        Return False
    End Function

    Private Shared Function ComboInterna(C As ImageComboBox) As ComboBox
        ' The inner ComboBox is reached only through the non-public OggettoComboBox property.
        Return CType(GetType(ImageComboBox).GetProperty("OggettoComboBox", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(C), ComboBox)
    End Function

    <Fact>
    Public Sub ImageComboBox_VociConImmagineAggiunteSelezionateEDisegnate()
        Dim C = Mostra(New ImageComboBox())
        Dim Interna = ComboInterna(C)
        Assert.Equal(DrawMode.OwnerDrawFixed, Interna.DrawMode)
        Assert.Equal(ComboBoxStyle.DropDownList, Interna.DropDownStyle)

        C.AddItem(Voce("Rossa", Quadrato(Color.Red)))
        C.AddItem(Voce("Blu", Quadrato(Color.Blue)))
        Dim Mittente As Object = Nothing
        ' The sender is recorded so the test can check which object raises the event.
        AddHandler C.SelectedIndexChanged, Sub(s, e) Mittente = s
        C.SelectedIndex = 1

        ' Handlers receive the inner ComboBox as their sender, not the ImageComboBox wrapper.
        Assert.Same(Interna, Mittente)
        Assert.Equal("Blu", C.SelectedItem.Text)
        ' Drawing index 1 should show the blue square of "Blu" at (8,8) and its text further
        ' right.
        Dim B = DisegnaVoce(Interna, 1)
        Assert.Equal(Color.Blue.ToArgb(), B.GetPixel(8, 8).ToArgb())
        Assert.True(TestoDisegnato(B))
    End Sub

    ' An index past the last entry is ignored; an entry without image is drawn with its text only.
    <Fact>
    Public Sub ImageComboBox_IndiceOltreLUltimaVoceIgnoratoEVoceSenzaImmagine()
        Dim C = Mostra(New ImageComboBox())
        C.AddItem(Voce("Solo testo", Nothing))
        C.SelectedIndex = 0
        ' The list has one entry, so index 3 is past its end. The selection stays at 0.
        C.SelectedIndex = 3
        Assert.Equal(0, C.SelectedIndex)

        ' An entry whose Image is Nothing still draws its text.
        Dim B = DisegnaVoce(ComboInterna(C), 0)
        Assert.True(TestoDisegnato(B))
    End Sub

    <Fact>
    Public Sub ImageListBox_VociConImmagineSelezionateEDisegnate()
        Dim L = Mostra(New ImageListBox())
        ' The ImageListBox exposes its inner list publicly as OggettoListBox.
        Assert.Equal(DrawMode.OwnerDrawFixed, L.OggettoListBox.DrawMode)
        L.AddItem(Voce("Verde", Quadrato(Color.Green)))
        L.AddItem(Voce("Rossa", Quadrato(Color.Red)))
        Dim Mittente As Object = Nothing
        AddHandler L.SelectedIndexChanged, Sub(s, e) Mittente = s
        L.SelectedIndex = 0

        Assert.Same(L.OggettoListBox, Mittente)
        Assert.Equal("Verde", L.SelectedItem.Text)
        ' Index 1 ("Rossa") is drawn while index 0 is selected. This shows that painting follows
        ' the index passed in, not the selection.
        Dim B = DisegnaVoce(L.OggettoListBox, 1)
        Assert.Equal(Color.Red.ToArgb(), B.GetPixel(8, 8).ToArgb())
        Assert.True(TestoDisegnato(B))
    End Sub

    <Fact>
    Public Sub DataGridViewImageAndTextCell_DisegnaIconaETesto()
        ' With no row or column headers and no new-row line, cell (0,0) is the only cell, at the
        ' grid's top-left.
        Dim Griglia = Mostra(New DataGridView With {.Size = New Size(300, 120), .RowHeadersVisible = False, .ColumnHeadersVisible = False, .AllowUserToAddRows = False})
        Griglia.Columns.Add(New DataGridViewImageAndTextColumn With {.Width = 200})
        Griglia.Rows.Add()
        ' Clearing the selection makes the cell paint in its normal colours, so the sampled pixel
        ' is the image's red.
        Griglia.ClearSelection()
        Dim Cella = CType(Griglia.Rows(0).Cells(0), DataGridViewImageAndTextCell)
        Cella.Immagine = Quadrato(Color.Red)
        Cella.Testo = "Server principale"

        ' Paint shows Value, which Testo pads with Int(ln(17) * 4.2) = 11 spaces.
        Assert.Equal("Server principale" & New String(" "c, 11), Cella.Value)
        Dim B As New Bitmap(Griglia.Width, Griglia.Height)
        ' The bitmap has the grid's size, so bitmap coordinates match the grid client coordinates
        ' that GetCellDisplayRectangle returns.
        Griglia.DrawToBitmap(B, New Rectangle(0, 0, B.Width, B.Height))
        Dim Area = Griglia.GetCellDisplayRectangle(0, 0, False)
        Assert.Equal(Color.Red.ToArgb(), B.GetPixel(Area.X + 8, Area.Y + 8).ToArgb())
        ' Only the cell's area is scanned, so the x=20 offset is measured from the cell's left
        ' edge, past its icon.
        Assert.True(TestoDisegnato(B.Clone(New Rectangle(Area.X, Area.Y, Area.Width, Area.Height), B.PixelFormat)))
    End Sub

    <Fact>
    Public Sub CalendarioPersonalizzato_MostraLaDataNelFormatoDato()
        Dim Cal = Mostra(New CalendarioPersonalizzato())
        Dim Cambiato = False
        AddHandler Cal.ValueChanged, Sub(s, e) Cambiato = True
        ' SetValue takes the format kind, a date pattern, a time pattern and the value. The two
        ' patterns are joined with a space, as the CustomFormat check shows.
        Cal.SetValue(DateTimePickerFormat.Custom, "dd/MM/yyyy", "HH:mm", #3/14/2021 9:30:00 AM#)

        Assert.Equal(#3/14/2021 9:30:00 AM#, Cal.Valore)
        Assert.Equal("dd/MM/yyyy HH:mm", Cal.CustomFormat)
        ' The expected text comes from the same ToString pattern under the current culture, so the
        ' "/" and ":" separators match on any locale.
        Assert.Equal(#3/14/2021 9:30:00 AM#.ToString("dd/MM/yyyy HH:mm"), TestoCalendario(Cal))
        Assert.True(Cambiato)
    End Sub

    Private Shared Function TestoCalendario(Cal As CalendarioPersonalizzato) As String
        ' Public members are searched too, so the lookup works whether or not OggettoTextBox is
        ' public.
        Return CType(GetType(CalendarioPersonalizzato).GetProperty("OggettoTextBox", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Cal), TextBox).Text
    End Function

    ' The 1/1/1800 sentinel blanks the box; dates past the picker's range come back as Date.MaxValue.
    <Fact>
    Public Sub CalendarioPersonalizzato_NessunaDataEDataOltreIlLimite()
        Dim Cal = Mostra(New CalendarioPersonalizzato())
        ' An empty time pattern leaves a date-only format before the sentinel test.
        Cal.SetValue(DateTimePickerFormat.Custom, "dd/MM/yyyy", "", #3/14/2021#)
        Cal.Valore = #1/1/1800#
        Assert.Equal("", TestoCalendario(Cal))

        Cal.Valore = Date.MaxValue
        Assert.Equal(Date.MaxValue, Cal.Valore)
    End Sub

    <Fact>
    Public Sub TextBoxHalfReadOnly_ParteFissaEParteScrivibile()
        Dim T = Mostra(New TextBoxHalfReadOnly())
        ' The first argument is the fixed part and the second the writable part. Text returns only
        ' the writable part.
        T.SetAllText("ID-", "42")
        Assert.Equal("42", T.Text)
        ' A new fixed part keeps what was typed after the old one.
        T.SetReadonlyText("COD/")
        Assert.Equal("COD/42", T.GetAllText)
        ' An empty writable part is allowed and reads back as "".
        T.SetWritableText("")
        Assert.Equal("", T.GetWritableText)
    End Sub

    ' Editing starts one build above the given version and never goes below it.
    <Fact>
    Public Sub VersionEditor_ModificaPartePiuAltaDellaVersioneData()
        Dim V = Mostra(New VersionEditor())
        ' The last part goes up by one: 1.2.3 becomes 1.2.4.
        V.AssegnaValorePerModifica(New Version(1, 2, 3))
        Assert.Equal(New Version(1, 2, 4), V.VersioneCorrente)

        ' For display the version is shown unchanged.
        V.AssegnaValorePerVisualizzazione(New Version(2, 0, 0))
        Assert.Equal(New Version(2, 0, 0), V.VersioneCorrente)
    End Sub

    ' The filter ignores case and outer spaces; no match leaves one blank entry and raises SelezioneVuota.
    <Fact>
    Public Sub DropDownAutocompleteIfContains_FiltraPerContenuto()
        Dim D = Mostra(New DropDownAutocompleteIfContains())
        Dim Lista As New List(Of DropDownAutocompleteOggettoLista) From {
            New DropDownAutocompleteOggettoLista("Milano Centro", "milano centro", "1", Nothing),
            New DropDownAutocompleteOggettoLista("Roma Nord", "roma nord", "2", Nothing),
            New DropDownAutocompleteOggettoLista("Centrale Torino", "centrale torino", "3", Nothing)}
        D.DataSource = Lista
        Dim Vuota = False
        AddHandler D.SelezioneVuota, Sub() Vuota = True

        ' The match is on containment, not on prefix: "milano centro" contains "centr" at position
        ' 7. The list keeps its order, so the keys come back as "1", "3".
        Dim Trovate = D.CopiaListaStringheFiltrata(Lista, " CENTR ")
        Assert.Equal({"1", "3"}, Trovate.Select(Function(o) o.ChiaveUnivoca).ToArray())
        Assert.False(Vuota)

        Dim Nessuna = D.CopiaListaStringheFiltrata(Lista, "Napoli")
        ' Assert.Single also checks that exactly one entry comes back.
        Assert.Equal("", Assert.Single(Nessuna).ChiaveUnivoca)
        Assert.True(Vuota)

        ' The entry is selected by its unique key, not by its visible text.
        D.SelezionaElementoSeEsistente("2")
        Assert.Equal("Roma Nord", CType(D.SelectedItem, DropDownAutocompleteOggettoLista).StringaVisibile)
    End Sub
End Class
