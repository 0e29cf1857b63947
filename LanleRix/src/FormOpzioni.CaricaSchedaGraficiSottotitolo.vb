' Fills the subtitle page of the options form with its choices and saved settings, and keeps
' dependent controls enabled or disabled to match their checkboxes. CaricaSchedaGraficiSottotitolo
' first clears label backgrounds. It then fills each list with installed font families, the named
' colours of Color and the names of the charting enums. Only after that does it select the values
' read from ChiaviRegistro_internal, because a selection can only match an entry the list already
' holds. It ends by calling BloccaSbloccaControlliSottotitolo, so the enabled state agrees with
' the loaded visibility flag. The other BloccaSblocca methods each switch one group of controls
' from a single checkbox, and the 3D one also goes through ControllaMinimoSLALineaOBarra, which
' changes the SLA minimum series on the chart.
Imports System.Drawing.Printing
Imports LanleRix.Registry
Imports System.Reflection
Imports LanleRix.Misc
Imports LanleRix.Preferiti
Imports LanleRix.Cruscotti
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D

Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

#Region " Opzioni Grafica - Sottotitolo "
    ''' <summary>
    ''' Must run before the saved values can be shown, since every selection below looks its text up
    ''' among the entries added at the top of this method.
    ''' </summary>
    Public Sub CaricaSchedaGraficiSottotitolo()
		' Public properties of Color, both static and instance; the type filter in the loop below
		' decides which of them become colour choices.
		Dim tProps As PropertyInfo() = GetType(Color).GetProperties

        ' Transparent backgrounds let the tab page's own background show through behind the
        ' checkbox and every label of this page.
        CheckBoxGraficiSottotitoloVisible.BackColor = Color.Transparent
        LabelGraficiSottotitoloNomeFont.BackColor = Color.Transparent
        LabelGraficiSottotitoloDimensioneFont.BackColor = Color.Transparent
        LabelGraficiSottotitoloForeColor.BackColor = Color.Transparent

        LabelGraficiSottotitoloOrientamento.BackColor = Color.Transparent
        LabelGraficiSottotitoloAncoraggio.BackColor = Color.Transparent
        LabelGraficiSottotitoloAllineamento.BackColor = Color.Transparent
        LabelGraficiSottotitoloStile.BackColor = Color.Transparent

        LabelGraficiSottotitoloPrimoColoreSfondo.BackColor = Color.Transparent
        LabelGraficiSottotitoloSecondoColoreSfondo.BackColor = Color.Transparent
        LabelGraficiSottotitoloGradienteSfondo.BackColor = Color.Transparent
        LabelGraficiSottotitoloMotivoSfondo.BackColor = Color.Transparent

        LabelGraficiSottotitoloColoreBordo.BackColor = Color.Transparent
        LabelGraficiSottotitoloLarghezzaBordo.BackColor = Color.Transparent
        LabelGraficiSottotitoloStileBordo.BackColor = Color.Transparent

        LabelGraficiSottotitoloOmbraBordo.BackColor = Color.Transparent
        LabelGraficiSottotitoloColoreOmbra.BackColor = Color.Transparent

        ' Entries are appended to whatever the lists already hold, without clearing them first, so
        ' each call of this method adds one more full set of entries.
        Dim tFonts As FontFamily() = FontFamily.Families
        For Each tFont As FontFamily In tFonts
            Me.ComboBoxGraficiSottotitoloNomeFont.Items.Add(tFont.Name.ToString)
        Next

        For Each tProp In tProps
            ' Only the static named colours such as Red or Transparent return Color; instance
            ' members such as R (Byte) or Name (String) are dropped, so the five colour lists hold
            ' exactly the names that Color.Name returns for those colours.
            If tProp.PropertyType.Name = "Color" Then
                Me.ComboBoxGraficiSottotitoloForeColor.Items.Add(tProp.Name)
                Me.ComboBoxGraficiSottotitoloPrimoColoreSfondo.Items.Add(tProp.Name)
                Me.ComboBoxGraficiSottotitoloSecondoColoreSfondo.Items.Add(tProp.Name)
                Me.ComboBoxGraficiSottotitoloColoreBordo.Items.Add(tProp.Name)
                Me.ComboBoxGraficiSottotitoloColoreOmbra.Items.Add(tProp.Name)
            End If
        Next

        ' Enum values are listed by name as text; the saved values are matched later through
        ' ToString, which returns the same name, e.g. Docking.Top gives "Top".
        Dim tTextOrientations As String() = [Enum].GetNames(GetType(Windows.Forms.DataVisualization.Charting.TextOrientation))
        For Each tTextOrientation As String In tTextOrientations
            Me.ComboBoxGraficiSottotitoloOrientamento.Items.Add(tTextOrientation)
        Next
        Dim tDockings As String() = [Enum].GetNames(GetType(Windows.Forms.DataVisualization.Charting.Docking))
        For Each tDocking As String In tDockings
            Me.ComboBoxGraficiSottotitoloAncoraggio.Items.Add(tDocking)
        Next

        ' ContentAlignment comes from System.Drawing rather than the charting namespace, but it is
        ' listed and matched by name in the same way.
        Dim tAlignments As String() = [Enum].GetNames(GetType(ContentAlignment))
        For Each tAlignment As String In tAlignments
            Me.ComboBoxGraficiSottotitoloAllineamento.Items.Add(tAlignment)
        Next
        Dim tTextStyles As String() = [Enum].GetNames(GetType(Windows.Forms.DataVisualization.Charting.TextStyle))
        For Each tTextStyle As String In tTextStyles
            Me.ComboBoxGraficiSottotitoloStile.Items.Add(tTextStyle)
        Next

        Dim tGradientStyles As String() = [Enum].GetNames(GetType(Windows.Forms.DataVisualization.Charting.GradientStyle))
        For Each tGradientStyle As String In tGradientStyles
            Me.ComboBoxGraficiSottotitoloGradienteSfondo.Items.Add(tGradientStyle)
        Next

        Dim tChartHatchStyles As String() = [Enum].GetNames(GetType(Windows.Forms.DataVisualization.Charting.ChartHatchStyle))
        For Each tChartHatchStyle As String In tChartHatchStyles
            Me.ComboBoxGraficiSottotitoloMotivoSfondo.Items.Add(tChartHatchStyle)
        Next

        Dim tChartDashStyles As String() = [Enum].GetNames(GetType(Windows.Forms.DataVisualization.Charting.ChartDashStyle))
        For Each tChartDashStyle As String In tChartDashStyles
            Me.ComboBoxGraficiSottotitoloStileBordo.Items.Add(tChartDashStyle)
        Next

        '-------------------------------------------
        'Opzioni Grafica Sottotitolo - Inizio 
        '-------------------------------------------

        Me.CheckBoxGraficiSottotitoloVisible.Checked = ChiaviRegistro_internal.GraficiSottotitoloMostraSottotitolo

        ' The flag is True only while the font selection is assigned and goes back to False right
        ' after, so every later assignment in this method runs with it False.
        SwGraficiDatiInCaricamento_internal = True
        ' The family the saved name resolves to is selected, so a saved font that is not installed
        ' selects its installed substitute.
        ComboBoxGraficiSottotitoloNomeFont.SelectedItem = New Font(ChiaviRegistro_internal.GraficiSottotitoloFontName, 8).FontFamily.Name
        SwGraficiDatiInCaricamento_internal = False

        ' Minimum and Maximum are set before Value, so the range check on Value uses the stored
        ' bounds rather than the ones the control had before.
        Me.UpDownGraficiSottotitoloDimensioneFont.Minimum = ChiaviRegistro_internal.GraficiSottotitoloFontSize_MinValue
        Me.UpDownGraficiSottotitoloDimensioneFont.Maximum = ChiaviRegistro_internal.GraficiSottotitoloFontSize_MaxValue
        Try
            ' Assigning a Value outside Minimum to Maximum throws; e.g. with bounds 6 and 72 a
            ' stored size of 100 fails here and the catch shows 6.
            Me.UpDownGraficiSottotitoloDimensioneFont.Value = ChiaviRegistro_internal.GraficiSottotitoloFontSize
        Catch tEx As Exception
            ' Any failure in reading or assigning the stored size lands here and falls back to the
            ' lowest allowed size.
            Me.UpDownGraficiSottotitoloDimensioneFont.Value = ChiaviRegistro_internal.GraficiSottotitoloFontSize_MinValue

        End Try

        ' Matching is by name: a colour stored as ARGB has a hex Name such as ff102030, and a
        ' system colour like Control is not a property of Color, so neither finds an entry in the
        ' list.
        ComboBoxGraficiSottotitoloForeColor.SelectedItem = ChiaviRegistro_internal.GraficiSottotitoloForeColor.Name

        ' The four text settings are enum values whose ToString names are the same strings added
        ' to their lists above.
        ComboBoxGraficiSottotitoloOrientamento.SelectedItem = ChiaviRegistro_internal.GraficiSottotitoloTextOrientation.ToString
        ComboBoxGraficiSottotitoloAncoraggio.SelectedItem = ChiaviRegistro_internal.GraficiSottotitoloDocking.ToString
        ComboBoxGraficiSottotitoloAllineamento.SelectedItem = ChiaviRegistro_internal.GraficiSottotitoloAlignment.ToString
        ComboBoxGraficiSottotitoloStile.SelectedItem = ChiaviRegistro_internal.GraficiSottotitoloTextStyle.ToString

        ' The two background colours and the gradient together give a two-colour fill; each is
        ' matched independently by name.
        ComboBoxGraficiSottotitoloPrimoColoreSfondo.SelectedItem = ChiaviRegistro_internal.GraficiSottotitoloBackColor.Name
        ComboBoxGraficiSottotitoloSecondoColoreSfondo.SelectedItem = ChiaviRegistro_internal.GraficiSottotitoloBackSecondaryColor.Name
        ComboBoxGraficiSottotitoloGradienteSfondo.SelectedItem = ChiaviRegistro_internal.GraficiSottotitoloGradientStyle.ToString
        ComboBoxGraficiSottotitoloMotivoSfondo.SelectedItem = ChiaviRegistro_internal.GraficiSottotitoloBackHatchStyle.ToString


        ComboBoxGraficiSottotitoloColoreBordo.SelectedItem = ChiaviRegistro_internal.GraficiSottotitoloBorderColor.Name
        ' Same order as for the font size: bounds first, then the stored value, then the minimum
        ' if the value is rejected.
        Me.UpDownGraficiSottotitoloLarghezzaBordo.Minimum = ChiaviRegistro_internal.GraficiSottotitoloBorderWidth_MinValue
        Me.UpDownGraficiSottotitoloLarghezzaBordo.Maximum = ChiaviRegistro_internal.GraficiSottotitoloBorderWidth_MaxValue
        Try
            Me.UpDownGraficiSottotitoloLarghezzaBordo.Value = ChiaviRegistro_internal.GraficiSottotitoloBorderWidth
        Catch tEx As Exception
            Me.UpDownGraficiSottotitoloLarghezzaBordo.Value = ChiaviRegistro_internal.GraficiSottotitoloBorderWidth_MinValue

        End Try
        ComboBoxGraficiSottotitoloStileBordo.SelectedItem = ChiaviRegistro_internal.GraficiSottotitoloBorderDashStyle.ToString

        ' The shadow offset follows the same bounds-then-value order and falls back to its minimum
        ' on any failure.
        Me.UpDownGraficiSottotitoloOmbraBordo.Minimum = ChiaviRegistro_internal.GraficiSottotitoloShadowOffset_MinValue
        Me.UpDownGraficiSottotitoloOmbraBordo.Maximum = ChiaviRegistro_internal.GraficiSottotitoloShadowOffset_MaxValue
        Try
            Me.UpDownGraficiSottotitoloOmbraBordo.Value = ChiaviRegistro_internal.GraficiSottotitoloShadowOffset
        Catch tEx As Exception
            Me.UpDownGraficiSottotitoloOmbraBordo.Value = ChiaviRegistro_internal.GraficiSottotitoloShadowOffset_MinValue

        End Try
        ' Matched by Name like the other colours, so a colour with no named property selects
        ' nothing from the list.
        ComboBoxGraficiSottotitoloColoreOmbra.SelectedItem = ChiaviRegistro_internal.GraficiSottotitoloShadowColor.Name

        '-------------------------------------------
        'Opzioni Grafica Sottotitolo - Fine 
        '-------------------------------------------
        BloccaSbloccaControlliSottotitolo()


    End Sub
    ''' <summary>
    ''' Switches the same sixteen subtitle controls on or off together from the visibility checkbox;
    ''' the checkbox itself is never changed, so it stays usable for switching them back on, and
    ''' only Enabled changes, leaving the values loaded into them in place.
    ''' </summary>
    Public Sub BloccaSbloccaControlliSottotitolo()
        If Me.CheckBoxGraficiSottotitoloVisible.Checked Then
            Me.ComboBoxGraficiSottotitoloNomeFont.Enabled = True
            Me.UpDownGraficiSottotitoloDimensioneFont.Enabled = True
            Me.ComboBoxGraficiSottotitoloForeColor.Enabled = True

            Me.ComboBoxGraficiSottotitoloOrientamento.Enabled = True
            Me.ComboBoxGraficiSottotitoloAncoraggio.Enabled = True
            Me.ComboBoxGraficiSottotitoloAllineamento.Enabled = True
            Me.ComboBoxGraficiSottotitoloStile.Enabled = True

            Me.ComboBoxGraficiSottotitoloPrimoColoreSfondo.Enabled = True
            Me.ComboBoxGraficiSottotitoloSecondoColoreSfondo.Enabled = True
            Me.ComboBoxGraficiSottotitoloGradienteSfondo.Enabled = True
            Me.ComboBoxGraficiSottotitoloMotivoSfondo.Enabled = True

            Me.ComboBoxGraficiSottotitoloColoreBordo.Enabled = True
            Me.UpDownGraficiSottotitoloLarghezzaBordo.Enabled = True
            Me.ComboBoxGraficiSottotitoloStileBordo.Enabled = True

            Me.UpDownGraficiSottotitoloOmbraBordo.Enabled = True
            Me.ComboBoxGraficiSottotitoloColoreOmbra.Enabled = True
        Else
            Me.ComboBoxGraficiSottotitoloNomeFont.Enabled = False
            Me.UpDownGraficiSottotitoloDimensioneFont.Enabled = False
            Me.ComboBoxGraficiSottotitoloForeColor.Enabled = False

            Me.ComboBoxGraficiSottotitoloOrientamento.Enabled = False
            Me.ComboBoxGraficiSottotitoloAncoraggio.Enabled = False
            Me.ComboBoxGraficiSottotitoloAllineamento.Enabled = False
            Me.ComboBoxGraficiSottotitoloStile.Enabled = False

            Me.ComboBoxGraficiSottotitoloPrimoColoreSfondo.Enabled = False
            Me.ComboBoxGraficiSottotitoloSecondoColoreSfondo.Enabled = False
            Me.ComboBoxGraficiSottotitoloGradienteSfondo.Enabled = False
            Me.ComboBoxGraficiSottotitoloMotivoSfondo.Enabled = False

            Me.ComboBoxGraficiSottotitoloColoreBordo.Enabled = False
            Me.UpDownGraficiSottotitoloLarghezzaBordo.Enabled = False
            Me.ComboBoxGraficiSottotitoloStileBordo.Enabled = False

            Me.UpDownGraficiSottotitoloOmbraBordo.Enabled = False
            Me.ComboBoxGraficiSottotitoloColoreOmbra.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Enables the 3D settings with the 3D checkbox and switches the SLA-minimum-as-line option the
    ''' other way round, so the two groups are never enabled together.
    ''' </summary>
    Public Sub BloccaSbloccaControlliAreaDisegno3D()
        If Me.CheckBoxAreaDisegnoVisualizza3D.Checked Then
            Me.CheckBoxAreaDisegno3DAngoliDiRotazioneFissi.Enabled = True
            Me.CheckBoxAreaDisegno3DRaggruppaValori.Enabled = True
            Me.UpDownGraficiAreaDisegno3DSpessoreParete.Enabled = True
            Me.UpDownGraficiAreaDisegno3DProspettiva.Enabled = True
            Me.UpDownGraficiAreaDisegno3DRotazione.Enabled = True
            Me.UpDownGraficiAreaDisegno3DInclinazione.Enabled = True
            Me.UpDownGraficiAreaDisegno3DProfonditàPunti.Enabled = True
            Me.UpDownGraficiAreaDisegno3DDistanzaPunti.Enabled = True
            Me.CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D.Enabled = False

        Else
            Me.CheckBoxAreaDisegno3DAngoliDiRotazioneFissi.Enabled = False
            Me.CheckBoxAreaDisegno3DRaggruppaValori.Enabled = False
            Me.UpDownGraficiAreaDisegno3DSpessoreParete.Enabled = False
            Me.UpDownGraficiAreaDisegno3DProspettiva.Enabled = False
            Me.UpDownGraficiAreaDisegno3DRotazione.Enabled = False
            Me.UpDownGraficiAreaDisegno3DInclinazione.Enabled = False
            Me.UpDownGraficiAreaDisegno3DProfonditàPunti.Enabled = False
            Me.UpDownGraficiAreaDisegno3DDistanzaPunti.Enabled = False
            Me.CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D.Enabled = True
        End If

        ' Called from both branches, but it changes something only when 3D is on.
        ControllaMinimoSLALineaOBarra()
    End Sub
    ''' <summary>
    ''' With 3D on, clears the line option and sets the SLA minimum series to columns; turning 3D
    ''' off later re-enables the checkbox but leaves it unticked and the series type unchanged.
    ''' </summary>
    Private Sub ControllaMinimoSLALineaOBarra()
        If Me.CheckBoxAreaDisegnoVisualizza3D.Checked Then
            Me.CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D.Checked = False
            Me.SerieGraficoSLATicketSLAMinimo_internal.ChartType = SeriesChartType.Column
        End If
    End Sub
    ''' <summary>
    ''' The three major X grid settings (colour, thickness, style) follow their checkbox; the values
    ''' themselves are left as they are.
    ''' </summary>
    Public Sub BloccaSbloccaControlliAsseXMaggiore()
        If Me.CheckBoxGraficiAsseXMostraGrigliaMaggiore.Checked Then
            Me.ComboBoxGraficiAsseXColoreGrigliaMaggiore.Enabled = True
            Me.UpDownGraficiAsseXSpessoreGrigliaMaggiore.Enabled = True
            Me.ComboBoxGraficiAsseXStileGrigliaMaggiore.Enabled = True

        Else
            Me.ComboBoxGraficiAsseXColoreGrigliaMaggiore.Enabled = False
            Me.UpDownGraficiAsseXSpessoreGrigliaMaggiore.Enabled = False
            Me.ComboBoxGraficiAsseXStileGrigliaMaggiore.Enabled = False

        End If
    End Sub
    ''' <summary>
    ''' Same pattern for the minor X grid, driven by its own checkbox independently of the major
    ''' grid.
    ''' </summary>
    Public Sub BloccaSbloccaControlliAsseXMinore()
        If Me.CheckBoxGraficiAsseXMostraGrigliaMinore.Checked Then
            Me.ComboBoxGraficiAsseXColoreGrigliaMinore.Enabled = True
            Me.UpDownGraficiAsseXSpessoreGrigliaMinore.Enabled = True
            Me.ComboBoxGraficiAsseXStileGrigliaMinore.Enabled = True

        Else
            Me.ComboBoxGraficiAsseXColoreGrigliaMinore.Enabled = False
            Me.UpDownGraficiAsseXSpessoreGrigliaMinore.Enabled = False
            Me.ComboBoxGraficiAsseXStileGrigliaMinore.Enabled = False

        End If
    End Sub
    ''' <summary>
    ''' The font, size and colour of the X axis title follow the checkbox that shows the title.
    ''' </summary>
    Public Sub BloccaSbloccaControlliAsseXTitolo()
        If Me.CheckBoxGraficiAsseXMostraTitoloAsse.Checked Then
            Me.ComboBoxGraficiAsseXFontTitolo.Enabled = True
            Me.UpDownGraficiAsseXFontTitoloDimensione.Enabled = True
            Me.ComboBoxGraficiAsseXFontTitoloColore.Enabled = True

        Else
            Me.ComboBoxGraficiAsseXFontTitolo.Enabled = False
            Me.UpDownGraficiAsseXFontTitoloDimensione.Enabled = False
            Me.ComboBoxGraficiAsseXFontTitoloColore.Enabled = False

        End If
    End Sub
    ''' <summary>
    ''' Same pattern as the X axis for the major Y grid.
    ''' </summary>
    Public Sub BloccaSbloccaControlliAsseYMaggiore()
        If Me.CheckBoxGraficiAsseYMostraGrigliaMaggiore.Checked Then
            Me.ComboBoxGraficiAsseYColoreGrigliaMaggiore.Enabled = True
            Me.UpDownGraficiAsseYSpessoreGrigliaMaggiore.Enabled = True
            Me.ComboBoxGraficiAsseYStileGrigliaMaggiore.Enabled = True

        Else
            Me.ComboBoxGraficiAsseYColoreGrigliaMaggiore.Enabled = False
            Me.UpDownGraficiAsseYSpessoreGrigliaMaggiore.Enabled = False
            Me.ComboBoxGraficiAsseYStileGrigliaMaggiore.Enabled = False

        End If
    End Sub
    ''' <summary>
    ''' Same pattern for the minor Y grid, independent of the major Y grid.
    ''' </summary>
    Public Sub BloccaSbloccaControlliAsseYMinore()
        If Me.CheckBoxGraficiAsseYMostraGrigliaMinore.Checked Then
            Me.ComboBoxGraficiAsseYColoreGrigliaMinore.Enabled = True
            Me.UpDownGraficiAsseYSpessoreGrigliaMinore.Enabled = True
            Me.ComboBoxGraficiAsseYStileGrigliaMinore.Enabled = True

        Else
            Me.ComboBoxGraficiAsseYColoreGrigliaMinore.Enabled = False
            Me.UpDownGraficiAsseYSpessoreGrigliaMinore.Enabled = False
            Me.ComboBoxGraficiAsseYStileGrigliaMinore.Enabled = False

        End If
    End Sub
    ''' <summary>
    ''' The Y axis title font, size and colour follow their checkbox as on the X axis.
    ''' </summary>
    Public Sub BloccaSbloccaControlliAsseYTitolo()
        If Me.CheckBoxGraficiAsseYMostraTitoloAsse.Checked Then
            Me.ComboBoxGraficiAsseYFontTitolo.Enabled = True
            Me.UpDownGraficiAsseYFontTitoloDimensione.Enabled = True
            Me.ComboBoxGraficiAsseYFontTitoloColore.Enabled = True

        Else
            Me.ComboBoxGraficiAsseYFontTitolo.Enabled = False
            Me.UpDownGraficiAsseYFontTitoloDimensione.Enabled = False
            Me.ComboBoxGraficiAsseYFontTitoloColore.Enabled = False

        End If
    End Sub
#End Region


End Class
