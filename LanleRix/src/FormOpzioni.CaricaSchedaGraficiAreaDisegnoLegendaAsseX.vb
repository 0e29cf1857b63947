' Fills three chart-settings tabs of the options form (plot area, legend and X axis) from the
' saved values held in ChiaviRegistro_internal. Each loader runs in the same order: it makes
' labels and check boxes transparent, fills the combo boxes with named Color properties, enum
' member names or installed font families, and then selects each saved value by matching its text.
' Every NumericUpDown gets its saved Minimum and Maximum before its Value, and a saved number
' outside that range is caught and replaced by the minimum. SwGraficiDatiInCaricamento_internal is
' raised only around some of the assignments, and the plot-area and X-axis loaders finish by
' calling their BloccaSblocca routines.
Imports LanleRix.Registro

Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the plot-area tab: background colours, gradient and hatch, border, shadow and the 3D
    ''' view settings. Combo selections work by string matching, so each saved value must turn back
    ''' into exactly the text that was added to its list, or nothing is selected.
    ''' </summary>
    Public Sub CaricaSchedaGraficiAreaDisegno()
        ' The public properties of Color include the static named colours (Red, Transparent, and
        ' so on) and also instance properties such as R, IsEmpty or Name. The loop further down
        ' keeps only the properties whose type is Color, which leaves the named colours.
        Dim ListaProprietas As Reflection.PropertyInfo() = GetType(System.Drawing.Color).GetProperties()

        ' These are fixed starting ranges. Each of these boxes is given its saved limits again
        ' further down, before any Value is assigned.
        UpDownGraficiAreaDisegnoLarghezzaBordo.Minimum = 0
        UpDownGraficiAreaDisegnoLarghezzaBordo.Maximum = 100

        UpDownGraficiAreaDisegnoOmbraBordo.Minimum = 0
        UpDownGraficiAreaDisegnoOmbraBordo.Maximum = 100

        UpDownGraficiAreaDisegno3DSpessoreParete.Minimum = 0
        UpDownGraficiAreaDisegno3DSpessoreParete.Maximum = 30
        UpDownGraficiAreaDisegno3DProspettiva.Minimum = 0
        UpDownGraficiAreaDisegno3DProspettiva.Maximum = 100

        UpDownGraficiAreaDisegno3DRotazione.Minimum = -180
        UpDownGraficiAreaDisegno3DRotazione.Maximum = 180

        UpDownGraficiAreaDisegno3DInclinazione.Minimum = -90
        UpDownGraficiAreaDisegno3DInclinazione.Maximum = 90

        UpDownGraficiAreaDisegno3DProfonditàPunti.Minimum = 0
        UpDownGraficiAreaDisegno3DProfonditàPunti.Maximum = 1000

        UpDownGraficiAreaDisegno3DDistanzaPunti.Minimum = 0
        UpDownGraficiAreaDisegno3DDistanzaPunti.Maximum = 1000

        ' With a Transparent background, the parent container's background shows behind the label
        ' and check-box text instead of the default control colour.
        LabelGraficiAreaDisegnoPrimoColoreSfondo.BackColor = Color.Transparent
        LabelGraficiAreaDisegnoSecondoColoreSfondo.BackColor = Color.Transparent
        LabelGraficiAreaDisegnoGradienteSfondo.BackColor = Color.Transparent
        LabelGraficiAreaDisegnoMotivoSfondo.BackColor = Color.Transparent
        LabelGraficiAreaDisegnoColoreBordo.BackColor = Color.Transparent
        LabelGraficiAreaDisegnoLarghezzaBordo.BackColor = Color.Transparent
        LabelGraficiAreaDisegnoStileBordo.BackColor = Color.Transparent
        LabelGraficiAreaDisegnoOmbraBordo.BackColor = Color.Transparent
        LabelGraficiAreaDisegnoColoreOmbra.BackColor = Color.Transparent
        CheckBoxAreaDisegnoVisualizza3D.BackColor = Color.Transparent
        CheckBoxAreaDisegno3DAngoliDiRotazioneFissi.BackColor = Color.Transparent

        LabelAreaDisegno3DSpessoreParete.BackColor = Color.Transparent
        LabelAreaDisegno3DProspettiva.BackColor = Color.Transparent
        LabelAreaDisegno3DRotazione.BackColor = Color.Transparent
        LabelAreaDisegno3DInclinazione.BackColor = Color.Transparent
        LabelAreaDisegno3DProfonditàPunti.BackColor = Color.Transparent
        LabelAreaDisegno3DDistanzaPunti.BackColor = Color.Transparent

        ' Each matching property adds its name, such as "Red", to all four colour lists in the
        ' same pass, so the four lists have identical content and order.
        For Each pi As Reflection.PropertyInfo In ListaProprietas
            If pi.PropertyType.Name = "Color" Then
                ComboBoxGraficiAreaDisegnoPrimoColoreSfondo.Items.Add(pi.Name)
                ComboBoxGraficiAreaDisegnoSecondoColoreSfondo.Items.Add(pi.Name)
                ComboBoxGraficiAreaDisegnoColoreBordo.Items.Add(pi.Name)
                ComboBoxGraficiAreaDisegnoColoreOmbra.Items.Add(pi.Name)
            End If
        Next

        ' Enum.GetNames yields the declared member names. The saved values are later selected with
        ' ToString(), which returns the same name for any defined member.
        For Each s As String In System.Enum.GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.GradientStyle))
            ComboBoxGraficiAreaDisegnoGradienteSfondo.Items.Add(s)
        Next

        For Each s As String In System.Enum.GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle))
            ComboBoxGraficiAreaDisegnoMotivoSfondo.Items.Add(s)
        Next

        For Each s As String In System.Enum.GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle))
            ComboBoxGraficiAreaDisegnoStileBordo.Items.Add(s)
        Next

        ' Selection is by Color.Name. A saved named colour such as Color.Red gives "Red", which is
        ' in the list. A colour built from ARGB values has a hexadecimal Name instead and matches
        ' no entry, so no item gets selected from it.
        ComboBoxGraficiAreaDisegnoPrimoColoreSfondo.SelectedItem = ChiaviRegistro_internal.GraficiAreaDisegnoBackColor.Name
        ComboBoxGraficiAreaDisegnoSecondoColoreSfondo.SelectedItem = ChiaviRegistro_internal.GraficiAreaDisegnoBackSecondaryColor.Name
        ComboBoxGraficiAreaDisegnoGradienteSfondo.SelectedItem = ChiaviRegistro_internal.GraficiAreaDisegnoBackGradientStyle.ToString()
        ComboBoxGraficiAreaDisegnoMotivoSfondo.SelectedItem = ChiaviRegistro_internal.GraficiAreaDisegnoBackHatchStyle.ToString()
        ComboBoxGraficiAreaDisegnoColoreBordo.SelectedItem = ChiaviRegistro_internal.GraficiAreaDisegnoBorderColor.Name

        ' The bounds must be set before Value. NumericUpDown throws ArgumentOutOfRangeException
        ' when Value falls outside Minimum..Maximum, and that exception is what sends control to
        ' the Catch.
        UpDownGraficiAreaDisegnoLarghezzaBordo.Minimum = ChiaviRegistro_internal.GraficiAreaDisegnoBorderWidth_MinValue
        UpDownGraficiAreaDisegnoLarghezzaBordo.Maximum = ChiaviRegistro_internal.GraficiAreaDisegnoBorderWidth_MaxValue
        Try
            UpDownGraficiAreaDisegnoLarghezzaBordo.Value = ChiaviRegistro_internal.GraficiAreaDisegnoBorderWidth
        Catch ex As Exception
            ' Example: a saved width of 15 with saved limits 1..10 throws, and the box shows 1. It
            ' falls back to the minimum, not to the nearer maximum of 10.
            UpDownGraficiAreaDisegnoLarghezzaBordo.Value = ChiaviRegistro_internal.GraficiAreaDisegnoBorderWidth_MinValue
        End Try

        ' The ChartDashStyle names fill this list (Solid, Dash and so on), so the saved style's
        ' ToString lands on one of them.
        ComboBoxGraficiAreaDisegnoStileBordo.SelectedItem = ChiaviRegistro_internal.GraficiAreaDisegnoBorderDashStyle.ToString()

        UpDownGraficiAreaDisegnoOmbraBordo.Minimum = ChiaviRegistro_internal.GraficiAreaDisegnoShadowOffset_MinValue
        UpDownGraficiAreaDisegnoOmbraBordo.Maximum = ChiaviRegistro_internal.GraficiAreaDisegnoShadowOffset_MaxValue
        Try
            UpDownGraficiAreaDisegnoOmbraBordo.Value = ChiaviRegistro_internal.GraficiAreaDisegnoShadowOffset
        Catch ex As Exception
            UpDownGraficiAreaDisegnoOmbraBordo.Value = ChiaviRegistro_internal.GraficiAreaDisegnoShadowOffset_MinValue
        End Try

        ComboBoxGraficiAreaDisegnoColoreOmbra.SelectedItem = ChiaviRegistro_internal.GraficiAreaDisegnoShadowColor.Name

        ' The flag is True only while the two 3D check boxes are set. Anything that reacts to
        ' their CheckedChanged events during loading therefore runs while it is True, and a later
        ' user click finds it False.
        SwGraficiDatiInCaricamento_internal = True
        CheckBoxAreaDisegnoVisualizza3D.Checked = ChiaviRegistro_internal.GraficiAreaDisegnoEnable3D
        CheckBoxAreaDisegno3DAngoliDiRotazioneFissi.Checked = ChiaviRegistro_internal.Grafici3DStyleIsRightAngleAxes
        SwGraficiDatiInCaricamento_internal = False

        ' Each of the six 3D boxes below repeats the same pattern: saved bounds first, then the
        ' saved value, with the saved minimum used if the value is rejected.
        UpDownGraficiAreaDisegno3DSpessoreParete.Minimum = ChiaviRegistro_internal.GraficiAreaDisegno3DStyleWallWidth_MinValue
        UpDownGraficiAreaDisegno3DSpessoreParete.Maximum = ChiaviRegistro_internal.GraficiAreaDisegno3DStyleWallWidth_MaxValue
        Try
            UpDownGraficiAreaDisegno3DSpessoreParete.Value = ChiaviRegistro_internal.GraficiAreaDisegno3DStyleWallWidth
        Catch ex As Exception
            UpDownGraficiAreaDisegno3DSpessoreParete.Value = ChiaviRegistro_internal.GraficiAreaDisegno3DStyleWallWidth_MinValue
        End Try

        UpDownGraficiAreaDisegno3DProspettiva.Minimum = ChiaviRegistro_internal.GraficiAreaDisegno3DStylePerspective_MinValue
        UpDownGraficiAreaDisegno3DProspettiva.Maximum = ChiaviRegistro_internal.GraficiAreaDisegno3DStylePerspective_MaxValue
        Try
            UpDownGraficiAreaDisegno3DProspettiva.Value = ChiaviRegistro_internal.GraficiAreaDisegno3DStylePerspective
        Catch ex As Exception
            UpDownGraficiAreaDisegno3DProspettiva.Value = ChiaviRegistro_internal.GraficiAreaDisegno3DStylePerspective_MinValue
        End Try

        UpDownGraficiAreaDisegno3DRotazione.Minimum = ChiaviRegistro_internal.GraficiAreaDisegno3DStyleRotation_MinValue
        UpDownGraficiAreaDisegno3DRotazione.Maximum = ChiaviRegistro_internal.GraficiAreaDisegno3DStyleRotation_MaxValue
        Try
            UpDownGraficiAreaDisegno3DRotazione.Value = ChiaviRegistro_internal.GraficiAreaDisegno3DStyleRotation
        Catch ex As Exception
            UpDownGraficiAreaDisegno3DRotazione.Value = ChiaviRegistro_internal.GraficiAreaDisegno3DStyleRotation_MinValue
        End Try

        UpDownGraficiAreaDisegno3DInclinazione.Minimum = ChiaviRegistro_internal.GraficiAreaDisegno3DStyleInclination_MinValue
        UpDownGraficiAreaDisegno3DInclinazione.Maximum = ChiaviRegistro_internal.GraficiAreaDisegno3DStyleInclination_MaxValue
        Try
            UpDownGraficiAreaDisegno3DInclinazione.Value = ChiaviRegistro_internal.GraficiAreaDisegno3DStyleInclination
        Catch ex As Exception
            UpDownGraficiAreaDisegno3DInclinazione.Value = ChiaviRegistro_internal.GraficiAreaDisegno3DStyleInclination_MinValue
        End Try

        UpDownGraficiAreaDisegno3DProfonditàPunti.Minimum = ChiaviRegistro_internal.GraficiAreaDisegno3DStylePointDepth_MinValue
        UpDownGraficiAreaDisegno3DProfonditàPunti.Maximum = ChiaviRegistro_internal.GraficiAreaDisegno3DStylePointDepth_MaxValue
        Try
            UpDownGraficiAreaDisegno3DProfonditàPunti.Value = ChiaviRegistro_internal.GraficiAreaDisegno3DStylePointDepth
        Catch ex As Exception
            UpDownGraficiAreaDisegno3DProfonditàPunti.Value = ChiaviRegistro_internal.GraficiAreaDisegno3DStylePointDepth_MinValue
        End Try

        UpDownGraficiAreaDisegno3DDistanzaPunti.Minimum = ChiaviRegistro_internal.GraficiAreaDisegno3DStylePointGapDepth_MinValue
        UpDownGraficiAreaDisegno3DDistanzaPunti.Maximum = ChiaviRegistro_internal.GraficiAreaDisegno3DStylePointGapDepth_MaxValue
        Try
            UpDownGraficiAreaDisegno3DDistanzaPunti.Value = ChiaviRegistro_internal.GraficiAreaDisegno3DStylePointGapDepth
        Catch ex As Exception
            UpDownGraficiAreaDisegno3DDistanzaPunti.Value = ChiaviRegistro_internal.GraficiAreaDisegno3DStylePointGapDepth_MinValue
        End Try

        ' This call runs only after both 3D check boxes and every numeric box on the tab hold
        ' their loaded values.
        BloccaSbloccaControlliAreaDisegno3D()

    End Sub

    ''' <summary>
    ''' Loads the legend tab: font, text colour, docking and alignment, background, border and
    ''' shadow.
    ''' </summary>
    Public Sub CaricaSchedaGraficiLegenda()
        Dim ListaProprietas As Reflection.PropertyInfo() = GetType(System.Drawing.Color).GetProperties()

        LabelGraficiLegendaNomeFont.BackColor = Color.Transparent
        LabelGraficiLegendaDimensioneFont.BackColor = Color.Transparent
        LabelGraficiLegendaForeColor.BackColor = Color.Transparent
        LabelGraficiLegendaAncoraggio.BackColor = Color.Transparent
        LabelGraficiLegendaAllineamento.BackColor = Color.Transparent
        LabelGraficiLegendaPrimoColoreSfondo.BackColor = Color.Transparent
        LabelGraficiLegendaSecondoColoreSfondo.BackColor = Color.Transparent
        LabelGraficiLegendaGradienteSfondo.BackColor = Color.Transparent
        LabelGraficiLegendaMotivoSfondo.BackColor = Color.Transparent
        LabelGraficiLegendaColoreBordo.BackColor = Color.Transparent
        LabelGraficiLegendaLarghezzaBordo.BackColor = Color.Transparent
        LabelGraficiLegendaStileBordo.BackColor = Color.Transparent
        LabelGraficiLegendaOmbraBordo.BackColor = Color.Transparent
        LabelGraficiLegendaColoreOmbra.BackColor = Color.Transparent

        ' These series controls are only made transparent here; this method loads no values into
        ' them.
        CheckBoxGraficiSerieBacklogMostraValori.BackColor = Color.Transparent

        CheckBoxGraficiSerieComposizioneMostraValori.BackColor = Color.Transparent
        CheckBoxGraficiSerieComposizioneMostraValoriPercentuali.BackColor = Color.Transparent
        LabelGraficiSerieComposizioneFormatoPercentuale.BackColor = Color.Transparent

        ' FontFamily.Families lists the families installed on the machine, so the contents of this
        ' list differ between computers.
        For Each ff As System.Drawing.FontFamily In System.Drawing.FontFamily.Families
            ComboBoxGraficiLegendaNomeFont.Items.Add(ff.Name.ToString())
        Next

        For Each pi As Reflection.PropertyInfo In ListaProprietas
            If pi.PropertyType.Name = "Color" Then
                ComboBoxGraficiLegendaForeColor.Items.Add(pi.Name)
                ComboBoxGraficiLegendaPrimoColoreSfondo.Items.Add(pi.Name)
                ComboBoxGraficiLegendaSecondoColoreSfondo.Items.Add(pi.Name)
                ComboBoxGraficiLegendaColoreBordo.Items.Add(pi.Name)
                ComboBoxGraficiLegendaColoreOmbra.Items.Add(pi.Name)
            End If
        Next

        ' The Docking names give the chart side the legend attaches to, and the StringAlignment
        ' loop below adds Near, Center and Far.
        For Each s As String In System.Enum.GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.Docking))
            ComboBoxGraficiLegendaAncoraggio.Items.Add(s)
        Next

        For Each s As String In System.Enum.GetNames(GetType(System.Drawing.StringAlignment))
            ComboBoxGraficiLegendaAllineamento.Items.Add(s)
        Next

        For Each s As String In System.Enum.GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.GradientStyle))
            ComboBoxGraficiLegendaGradienteSfondo.Items.Add(s)
        Next

        For Each s As String In System.Enum.GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle))
            ComboBoxGraficiLegendaMotivoSfondo.Items.Add(s)
        Next

        For Each s As String In System.Enum.GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle))
            ComboBoxGraficiLegendaStileBordo.Items.Add(s)
        Next

        ' Building a Font from the saved name resolves it to a family: GDI+ substitutes a default
        ' family when the name is not installed, so the selected text is a real family name rather
        ' than the raw saved string. The size 8 only satisfies the constructor. The flag stays
        ' True for this single selection.
        SwGraficiDatiInCaricamento_internal = True
        ComboBoxGraficiLegendaNomeFont.SelectedItem = New Font(ChiaviRegistro_internal.GraficiLegendaFontName, 8).FontFamily.Name
        SwGraficiDatiInCaricamento_internal = False

        UpDownGraficiLegendaDimensioneFont.Minimum = ChiaviRegistro_internal.GraficiLegendaFontSize_MinValue
        UpDownGraficiLegendaDimensioneFont.Maximum = ChiaviRegistro_internal.GraficiLegendaFontSize_MaxValue
        Try
            ' Minimum and Maximum come from the saved settings just above, so the fallback in the
            ' Catch is always within range.
            UpDownGraficiLegendaDimensioneFont.Value = CDec(ChiaviRegistro_internal.GraficiLegendaFontSize)
        Catch ex As Exception
            UpDownGraficiLegendaDimensioneFont.Value = ChiaviRegistro_internal.GraficiLegendaFontSize_MinValue
        End Try

        ' ToString of the Docking and StringAlignment values gives the member names added above.
        ' For example, Docking.Right gives "Right".
        ComboBoxGraficiLegendaForeColor.SelectedItem = ChiaviRegistro_internal.GraficiLegendaForeColor.Name
        ComboBoxGraficiLegendaAncoraggio.SelectedItem = ChiaviRegistro_internal.GraficiLegendaDocking.ToString()
        ComboBoxGraficiLegendaAllineamento.SelectedItem = ChiaviRegistro_internal.GraficiLegendaAlignment.ToString()
        ComboBoxGraficiLegendaPrimoColoreSfondo.SelectedItem = ChiaviRegistro_internal.GraficiLegendaBackColor.Name
        ComboBoxGraficiLegendaSecondoColoreSfondo.SelectedItem = ChiaviRegistro_internal.GraficiLegendaBackSecondaryColor.Name
        ComboBoxGraficiLegendaGradienteSfondo.SelectedItem = ChiaviRegistro_internal.GraficiLegendaBackGradientStyle.ToString()
        ComboBoxGraficiLegendaMotivoSfondo.SelectedItem = ChiaviRegistro_internal.GraficiLegendaBackHatchStyle.ToString()
        ComboBoxGraficiLegendaColoreBordo.SelectedItem = ChiaviRegistro_internal.GraficiLegendaBorderColor.Name

        ' This uses the same bounds-then-value pattern as the plot-area tab, so an out-of-range
        ' saved width falls back to the saved minimum.
        UpDownGraficiLegendaLarghezzaBordo.Minimum = ChiaviRegistro_internal.GraficiLegendaBorderWidth_MinValue
        UpDownGraficiLegendaLarghezzaBordo.Maximum = ChiaviRegistro_internal.GraficiLegendaBorderWidth_MaxValue
        Try
            UpDownGraficiLegendaLarghezzaBordo.Value = ChiaviRegistro_internal.GraficiLegendaBorderWidth
        Catch ex As Exception
            UpDownGraficiLegendaLarghezzaBordo.Value = ChiaviRegistro_internal.GraficiLegendaBorderWidth_MinValue
        End Try

        ComboBoxGraficiLegendaStileBordo.SelectedItem = ChiaviRegistro_internal.GraficiLegendaBorderDashStyle.ToString()

        UpDownGraficiLegendaOmbraBordo.Minimum = ChiaviRegistro_internal.GraficiLegendaShadowOffset_MinValue
        UpDownGraficiLegendaOmbraBordo.Maximum = ChiaviRegistro_internal.GraficiLegendaShadowOffset_MaxValue
        Try
            UpDownGraficiLegendaOmbraBordo.Value = ChiaviRegistro_internal.GraficiLegendaShadowOffset
        Catch ex As Exception
            UpDownGraficiLegendaOmbraBordo.Value = ChiaviRegistro_internal.GraficiLegendaShadowOffset_MinValue
        End Try

        ' The shadow colour is matched by Name, so, as with the other colour lists, only a named
        ' colour finds its entry.
        ComboBoxGraficiLegendaColoreOmbra.SelectedItem = ChiaviRegistro_internal.GraficiLegendaShadowColor.Name

    End Sub

    ''' <summary>
    ''' Loads the X-axis tab: major and minor grid lines (whether shown, colour, width and dash
    ''' style) and the axis title's visibility, font, size and colour.
    ''' </summary>
    Public Sub CaricaSchedaGraficiAsseX()
        Dim ListaProprietas As Reflection.PropertyInfo() = GetType(System.Drawing.Color).GetProperties()

        CheckBoxGraficiAsseXMostraGrigliaMaggiore.BackColor = Color.Transparent
        LabelGraficiAsseXColoreGrigliaMaggiore.BackColor = Color.Transparent
        LabelGraficiAsseXSpessoreGrigliaMaggiore.BackColor = Color.Transparent
        LabelGraficiAsseXStileGrigliaMaggiore.BackColor = Color.Transparent

        CheckBoxGraficiAsseXMostraGrigliaMinore.BackColor = Color.Transparent
        LabelGraficiAsseXColoreGrigliaMinore.BackColor = Color.Transparent
        LabelGraficiAsseXSpessoreGrigliaMinore.BackColor = Color.Transparent
        LabelGraficiAsseXStileGrigliaMinore.BackColor = Color.Transparent

        CheckBoxGraficiAsseXMostraTitoloAsse.BackColor = Color.Transparent
        LabelGraficiAsseXFontTitolo.BackColor = Color.Transparent
        LabelGraficiAsseXFontTitoloDimensione.BackColor = Color.Transparent
        LabelGraficiAsseXFontTitoloColore.BackColor = Color.Transparent

        ' Only three lists are filled here: the two grid colours and the title colour. All three
        ' get the same named colours in the same order.
        For Each pi As Reflection.PropertyInfo In ListaProprietas
            If pi.PropertyType.Name = "Color" Then
                ComboBoxGraficiAsseXColoreGrigliaMaggiore.Items.Add(pi.Name)
                ComboBoxGraficiAsseXColoreGrigliaMinore.Items.Add(pi.Name)
                ComboBoxGraficiAsseXFontTitoloColore.Items.Add(pi.Name)
            End If
        Next

        ' One loop fills both grid-style lists, so the major and minor lists hold the same names
        ' in the same order.
        For Each s As String In System.Enum.GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle))
            ComboBoxGraficiAsseXStileGrigliaMaggiore.Items.Add(s)
            ComboBoxGraficiAsseXStileGrigliaMinore.Items.Add(s)
        Next

        For Each ff As System.Drawing.FontFamily In System.Drawing.FontFamily.Families
            ComboBoxGraficiAsseXFontTitolo.Items.Add(ff.Name.ToString())
        Next

        ' Unlike the 3D check boxes on the plot-area tab, these check boxes are set while
        ' SwGraficiDatiInCaricamento_internal is False, so anything reacting to their
        ' CheckedChanged events sees the flag down.
        CheckBoxGraficiAsseXMostraGrigliaMaggiore.Checked = ChiaviRegistro_internal.GraficiAsseXMajorGridEnabled
        ComboBoxGraficiAsseXColoreGrigliaMaggiore.SelectedItem = ChiaviRegistro_internal.GraficiAsseXMajorGridLineColor.Name
        UpDownGraficiAsseXSpessoreGrigliaMaggiore.Minimum = ChiaviRegistro_internal.GraficiAsseXMajorGridLineWidth_MinValue
        UpDownGraficiAsseXSpessoreGrigliaMaggiore.Maximum = ChiaviRegistro_internal.GraficiAsseXMajorGridLineWidth_MaxValue
        Try
            UpDownGraficiAsseXSpessoreGrigliaMaggiore.Value = ChiaviRegistro_internal.GraficiAsseXMajorGridLineWidth
        Catch ex As Exception
            UpDownGraficiAsseXSpessoreGrigliaMaggiore.Value = ChiaviRegistro_internal.GraficiAsseXMajorGridLineWidth_MinValue
        End Try
        ComboBoxGraficiAsseXStileGrigliaMaggiore.SelectedItem = ChiaviRegistro_internal.GraficiAsseXMajorGridLineDashStyle.ToString()

        CheckBoxGraficiAsseXMostraGrigliaMinore.Checked = ChiaviRegistro_internal.GraficiAsseXMinorGridEnabled
        ComboBoxGraficiAsseXColoreGrigliaMinore.SelectedItem = ChiaviRegistro_internal.GraficiAsseXMinorGridLineColor.Name
        UpDownGraficiAsseXSpessoreGrigliaMinore.Minimum = ChiaviRegistro_internal.GraficiAsseXMinorGridLineWidth_MinValue
        UpDownGraficiAsseXSpessoreGrigliaMinore.Maximum = ChiaviRegistro_internal.GraficiAsseXMinorGridLineWidth_MaxValue
        Try
            UpDownGraficiAsseXSpessoreGrigliaMinore.Value = ChiaviRegistro_internal.GraficiAsseXMinorGridLineWidth
        Catch ex As Exception
            UpDownGraficiAsseXSpessoreGrigliaMinore.Value = ChiaviRegistro_internal.GraficiAsseXMinorGridLineWidth_MinValue
        End Try
        ComboBoxGraficiAsseXStileGrigliaMinore.SelectedItem = ChiaviRegistro_internal.GraficiAsseXMinorGridLineDashStyle.ToString()

        CheckBoxGraficiAsseXMostraTitoloAsse.Checked = ChiaviRegistro_internal.GraficiAsseXMostraTitolo
        ' This is the same Font round trip as in the legend loader, with the flag True only around
        ' this one selection.
        SwGraficiDatiInCaricamento_internal = True
        ComboBoxGraficiAsseXFontTitolo.SelectedItem = New Font(ChiaviRegistro_internal.GraficiAsseXFontName, 8).FontFamily.Name
        SwGraficiDatiInCaricamento_internal = False
        UpDownGraficiAsseXFontTitoloDimensione.Minimum = ChiaviRegistro_internal.GraficiAsseXFontSize_MinValue
        UpDownGraficiAsseXFontTitoloDimensione.Maximum = ChiaviRegistro_internal.GraficiAsseXFontSize_MaxValue
        Try
            ' Example: a saved size of 72 with saved limits 6..48 throws, and the box falls back
            ' to 6. CDec turns the saved size into the Decimal that Value takes.
            UpDownGraficiAsseXFontTitoloDimensione.Value = CDec(ChiaviRegistro_internal.GraficiAsseXFontSize)
        Catch ex As Exception
            UpDownGraficiAsseXFontTitoloDimensione.Value = ChiaviRegistro_internal.GraficiAsseXFontSize_MinValue
        End Try
        ComboBoxGraficiAsseXFontTitoloColore.SelectedItem = ChiaviRegistro_internal.GraficiAsseXFontTitoloColor.Name

        ' These three calls run last, once every check box, combo box and numeric box on the tab
        ' holds its loaded value.
        BloccaSbloccaControlliAsseXMaggiore()
        BloccaSbloccaControlliAsseXMinore()
        BloccaSbloccaControlliAsseXTitolo()
    End Sub

End Class
