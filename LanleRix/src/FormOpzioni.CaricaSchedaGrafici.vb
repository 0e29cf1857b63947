' Fills the charts tab of the options form and prepares the sample chart that previews it. The
' sample chart is first rebuilt from chart area, legend, title and subtitle objects the form
' holds, so the later steps style the very objects on screen. Each section loader then fills its
' combo boxes with every allowed value: colour names found by reflection on Color, enum member
' names, or installed font families. It then selects the saved value from ChiaviRegistro_internal.
' SwGraficiDatiInCaricamento_internal is raised before the section loaders run and lowered after
' them, and the title loader also raises and lowers it around its font selection.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.ServiceProcess
Imports System.Windows.Forms.DataVisualization.Charting
Imports LanleRix.ConfigurazioneConnettore
Imports LanleRix.DBM
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliComuni.ModuloInizio
Imports LanleRix.ModuliStampa.ModuloStampaTestuale
Imports LanleRixCon.MetodiRemoti.MetodiRemoti
Imports BrariDex.MetodiRemoti
Imports Microsoft.Web.Administration

Partial Public Class FormOpzioni

    Inherits System.Windows.Forms.Form

#Region "Metodi privati"

    ' ---------------------------------------------------------------------------------------------------
    ' caricamento dati
    ' ---------------------------------------------------------------------------------------------------


    Private Sub CaricaSchedaGrafici()

        ' Runs first, so GraficoEsempio again holds the shared area, legend and title objects
        ' before the section loaders and the series styling below change their properties.
        RiempiGraficoConValoriDiEsempio()

        ' Stays True only until the title loader lowers the flag after its font selection, so the
        ' loaders from the subtitle onward run with it False until it is cleared again below.
        SwGraficiDatiInCaricamento_internal = True

        CaricaSchedaGraficiGrafico()

        CaricaSchedaGraficiTitolo()
        CaricaSchedaGraficiSottotitolo()

        CaricaSchedaGraficiAreaDisegno()

        CaricaSchedaGraficiLegenda()

        CaricaSchedaGraficiAsseX()

        CaricaSchedaGraficiAsseY()

        CaricaSchedaGraficiSerieBacklog()

        CaricaSchedaGraficiSerieSLA()

        CaricaSchedaGraficiSerieComposizione()

        SwGraficiDatiInCaricamento_internal = False


        ' Clearing the label and radio-button backgrounds lets the tab page background show
        ' through them.
        LabelMostraGraficoCome.BackColor = Color.Transparent

        RadioButtonMostraGraficoComeLinea.BackColor = Color.Transparent
        RadioButtonMostraGraficoComeBarre.BackColor = Color.Transparent
        RadioButtonMostraGraficoComeTorta.BackColor = Color.Transparent


        ' Runs after every section has been loaded and before the series styling below, so the
        ' series colours, borders and shadows set next take effect whatever this call did to those
        ' properties.
        AggiornaImpostazioniGrafico(GraficoEsempio) 'aggiorna impostazioni ai parametri di registro


        ' FromArgb(alpha, colour) keeps the RGB of the saved colour and uses the transparency key
        ' as alpha, which must lie in 0..255 or FromArgb throws; with transparency 128 and Red the
        ' backlog line is drawn half-transparent red.
        SerieGraficoBacklog_internal.Color = Color.FromArgb(ChiaviRegistro_public.GraficiBacklogColorTransparency, ChiaviRegistro_public.GraficiBacklogColor)

        SerieGraficoBacklog_internal.BorderWidth = ChiaviRegistro_internal.GraficiBacklogBorderWidth

        SerieGraficoBacklog_internal.ShadowColor = Color.FromArgb(ChiaviRegistro_public.GraficiBacklogShadowColorTransparency, ChiaviRegistro_public.GraficiBacklogShadowColor)
        SerieGraficoBacklog_internal.ShadowOffset = ChiaviRegistro_internal.GraficiBacklogShadowOffset


        ' The SLA series take their fill colour each from their own keys, but all share one shadow
        ' colour, shadow transparency and shadow offset.
        SerieGraficoSLATicketTutti_internal.Color = Color.FromArgb(ChiaviRegistro_public.GraficiSLATicketTuttiColorTransparency, ChiaviRegistro_public.GraficiSLATicketTuttiColor)
        SerieGraficoSLATicketTutti_internal.ShadowColor = Color.FromArgb(ChiaviRegistro_public.GraficiSLAShadowColorTransparency, ChiaviRegistro_public.GraficiSLAShadowColor)
        SerieGraficoSLATicketTutti_internal.ShadowOffset = ChiaviRegistro_internal.GraficiSLAShadowOffset

        SerieGraficoSLATicketInTempo_internal.Color = Color.FromArgb(ChiaviRegistro_public.GraficiSLATicketInTempoColorTransparency, ChiaviRegistro_public.GraficiSLATicketInTempoColor)
        SerieGraficoSLATicketInTempo_internal.ShadowColor = Color.FromArgb(ChiaviRegistro_public.GraficiSLAShadowColorTransparency, ChiaviRegistro_public.GraficiSLAShadowColor)
        SerieGraficoSLATicketInTempo_internal.ShadowOffset = ChiaviRegistro_internal.GraficiSLAShadowOffset

        SerieGraficoSLATicketFuoriTempo_internal.Color = Color.FromArgb(ChiaviRegistro_public.GraficiSLATicketFuoriTempoColorTransparency, ChiaviRegistro_public.GraficiSLATicketFuoriTempoColor)
        SerieGraficoSLATicketFuoriTempo_internal.ShadowColor = Color.FromArgb(ChiaviRegistro_public.GraficiSLAShadowColorTransparency, ChiaviRegistro_public.GraficiSLAShadowColor)
        SerieGraficoSLATicketFuoriTempo_internal.ShadowOffset = ChiaviRegistro_internal.GraficiSLAShadowOffset

        SerieGraficoSLATicketSospesi_internal.Color = Color.FromArgb(ChiaviRegistro_public.GraficiSLATicketSospesiColorTransparency, ChiaviRegistro_public.GraficiSLATicketSospesiColor)
        SerieGraficoSLATicketSospesi_internal.ShadowColor = Color.FromArgb(ChiaviRegistro_public.GraficiSLAShadowColorTransparency, ChiaviRegistro_public.GraficiSLAShadowColor)
        SerieGraficoSLATicketSospesi_internal.ShadowOffset = ChiaviRegistro_internal.GraficiSLAShadowOffset

        ' The minimum SLA line is styled like the other SLA series, with its own colour and the
        ' shared shadow.
        SerieGraficoSLATicketSLAMinimo_internal.Color = Color.FromArgb(ChiaviRegistro_public.GraficiSLATicketValoreMinimoColorTransparency, ChiaviRegistro_public.GraficiSLATicketValoreMinimoColor)
        SerieGraficoSLATicketSLAMinimo_internal.ShadowColor = Color.FromArgb(ChiaviRegistro_public.GraficiSLAShadowColorTransparency, ChiaviRegistro_public.GraficiSLAShadowColor)
        SerieGraficoSLATicketSLAMinimo_internal.ShadowOffset = ChiaviRegistro_internal.GraficiSLAShadowOffset


        AreaDisegnoGrafico_internal.Area3DStyle.IsClustered = ChiaviRegistro_internal.Grafici3DStyleIsClustered

        ' Labels are hidden by turning their text transparent rather than switching them off, so
        ' they are still positioned but not visible.
        SerieGraficoComposizione_internal.Palette = ChiaviRegistro_internal.GraficiComposizioneSeriesColorPalette
        If ChiaviRegistro_internal.GraficiComposizioneSeriesMostraEtichette Then
            SerieGraficoComposizione_internal.LabelForeColor = Color.Black
        Else
            SerieGraficoComposizione_internal.LabelForeColor = Color.Transparent
        End If
        ' Only the True case is written, so when the setting is False AllowOutsidePlotArea keeps
        ' whatever value the series already has.
        If ChiaviRegistro_internal.GraficiComposizioneSeriesAllowOutsidePlotArea Then
            SerieGraficoComposizione_internal.SmartLabelStyle.AllowOutsidePlotArea = LabelOutsidePlotAreaStyle.Yes
        End If

    End Sub


#Region "GraficoEsempio"

    ''' <summary>
    ''' Clearing the areas, legends and titles before adding the same objects again keeps them from
    ''' piling up when this runs more than once.
    ''' </summary>
    Public Sub RiempiGraficoConValoriDiEsempio()

        GraficoEsempio.ChartAreas.Clear()
        GraficoEsempio.Legends.Clear()
        GraficoEsempio.Titles.Clear()

        GraficoEsempio.ChartAreas.Add(AreaDisegnoGrafico_internal)
        GraficoEsempio.Legends.Add(LegendaGrafico_internal)
        ' The title is added before the subtitle, so Titles(0) is the title and Titles(1) the
        ' subtitle.
        GraficoEsempio.Titles.Add(TitoloGrafico_internal)
        GraficoEsempio.Titles.Add(SottoTitoloGrafico_internal)

        ' The two titles show fixed resource text in the preview, not text taken from the saved
        ' settings.
        TitoloGrafico_internal.Text = My.Resources.Titolo
        SottoTitoloGrafico_internal.Text = My.Resources.Sottotitolo


        ' The series list is replaced with the backlog series only when the preferred tab is none
        ' of GRAFICO_TREND, GRAFICO_BARRE and GRAFICO_TORTA. With GRAFICO_BARRE, for example, the
        ' series already on the chart are left as they are.
        If Not TabPagePreferenziale_internal = FinestraOpzioniSchedaPreferenziale.GRAFICO_TREND And Not TabPagePreferenziale_internal = FinestraOpzioniSchedaPreferenziale.GRAFICO_BARRE And Not TabPagePreferenziale_internal = FinestraOpzioniSchedaPreferenziale.GRAFICO_TORTA Then 'quando rimane la serie presa in locale

            GraficoEsempio.Series.Clear()
            GraficoEsempio.Series.Add(SerieGraficoBacklog_internal)

        End If


    End Sub

#End Region


    ''' <summary>
    ''' Loads the whole-chart section. It fills the background, border and anti-aliasing lists, then
    ''' selects the saved values by name. The lists are added to without being cleared, so a second
    ''' call would list every entry twice.
    ''' </summary>
    Public Sub CaricaSchedaGraficiGrafico()

        ' GetProperties on Color returns both the static named colours and instance members such
        ' as R or Name; the type test below keeps only the entries of type Color.
        Dim SystemDrawingList() As System.Reflection.PropertyInfo = GetType(Color).GetProperties()


        'trasparenti e colori automatici
        LabelGraficiGraficoPrimoColoreSfondo.BackColor = Color.Transparent
        LabelGraficiGraficoSecondoColoreSfondo.BackColor = Color.Transparent
        LabelGraficiGraficoGradienteSfondo.BackColor = Color.Transparent
        LabelGraficiGraficoMotivoSfondo.BackColor = Color.Transparent

        LabelGraficiGraficoColoreBordo.BackColor = Color.Transparent
        LabelGraficiGraficoTipoBordo.BackColor = Color.Transparent
        LabelGraficiGraficoStileBordo.BackColor = Color.Transparent
        LabelGraficiGraficoLarghezzaBordo.BackColor = Color.Transparent

        LabelGraficiGraficoAntiAliasing.BackColor = Color.Transparent
        LabelGraficiGraficoQualitàAntiAliasingTesto.BackColor = Color.Transparent


        'Riempie le combo con tutti i colori possibili 
        For Each PropertyInfo As System.Reflection.PropertyInfo In SystemDrawingList
            ' Each named colour is added to all three colour combos in the same order, so they
            ' offer identical choices.
            If PropertyInfo.PropertyType.Name = "Color" Then
                ComboBoxGraficiGraficoPrimoColoreSfondo.Items.Add(PropertyInfo.Name)
                ComboBoxGraficiGraficoSecondoColoreSfondo.Items.Add(PropertyInfo.Name)
                ComboBoxGraficiGraficoColoreBordo.Items.Add(PropertyInfo.Name)
            End If
        Next


        ' GetNames gives the same strings that ToString gives for those enum values, so a saved
        ' enum value can be selected below by its text.
        Dim arr As String() = [Enum].GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.GradientStyle))
        ' Riempie la combo con gli enum
        For Each stile As String In arr
            ComboBoxGraficiGraficoGradienteSfondo.Items.Add(stile)
        Next

        Dim arr1 As String() = [Enum].GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle))
        ' Riempie la combo con gli enum
        For Each motivo As String In arr1
            ComboBoxGraficiGraficoMotivoSfondo.Items.Add(motivo)
        Next

        Dim arr2 As String() = [Enum].GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.BorderSkinStyle))
        ' Riempie la combo con gli enum
        For Each borderStyle As String In arr2
            ComboBoxGraficiGraficoTipoBordo.Items.Add(borderStyle)
        Next

        Dim arr3 As String() = [Enum].GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle))
        ' Riempie la combo con gli enum
        For Each dashStyle As String In arr3
            ComboBoxGraficiGraficoStileBordo.Items.Add(dashStyle)
        Next

        Dim arr4 As String() = [Enum].GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.AntiAliasingStyles))
        ' Riempie la combo con gli enum
        For Each antiAliasingStyle As String In arr4
            ComboBoxGraficiGraficoAntiAliasing.Items.Add(antiAliasingStyle)
        Next

        Dim arr5 As String() = [Enum].GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.TextAntiAliasingQuality))
        ' Riempie la combo con gli enum
        For Each textAntiAliasingQuality As String In arr5
            ComboBoxGraficiGraficoQualitàAntiAliasingTesto.Items.Add(textAntiAliasingQuality)
        Next


        'raggruppa
        ComboBoxGraficiGraficoPrimoColoreSfondo.SelectedItem = ChiaviRegistro_internal.GraficiGraficoSfondoBackColor.Name
        ' Color.Name is the colour's name only for a named colour; a colour built from ARGB values
        ' gives hex text that matches no entry in the lists.
        ComboBoxGraficiGraficoSecondoColoreSfondo.SelectedItem = ChiaviRegistro_internal.GraficiGraficoSfondoBackSecondaryColor.Name
        ComboBoxGraficiGraficoGradienteSfondo.SelectedItem = ChiaviRegistro_internal.GraficiGraficoBackGradientStyle.ToString
        ComboBoxGraficiGraficoMotivoSfondo.SelectedItem = ChiaviRegistro_internal.GraficiGraficoBackHatchStyle.ToString

        ComboBoxGraficiGraficoColoreBordo.SelectedItem = ChiaviRegistro_internal.GraficiGraficoBorderlineColor.Name
        ComboBoxGraficiGraficoTipoBordo.SelectedItem = ChiaviRegistro_internal.GraficiGraficoBorderSkinStyle.ToString
        ComboBoxGraficiGraficoStileBordo.SelectedItem = ChiaviRegistro_internal.GraficiGraficoBorderlineDashStyle.ToString

        'hacks
        UpDownGraficiGraficoLarghezzaBordo.Minimum = ChiaviRegistro_internal.GraficiGraficoBorderlineWidth_MinValue
        ' Minimum and Maximum are set before Value because NumericUpDown rejects a value outside
        ' its current range.
        UpDownGraficiGraficoLarghezzaBordo.Maximum = ChiaviRegistro_internal.GraficiGraficoBorderlineWidth_MaxValue
        Try
            ' A saved width outside the range makes the Value setter throw, and the handler falls
            ' back to the minimum; with range 0..10 and a saved 15, the control shows 0.
            UpDownGraficiGraficoLarghezzaBordo.Value = ChiaviRegistro_internal.GraficiGraficoBorderlineWidth
        Catch ex As Exception
            UpDownGraficiGraficoLarghezzaBordo.Value = ChiaviRegistro_internal.GraficiGraficoBorderlineWidth_MinValue
        End Try

        ' The anti-aliasing selection works by name like the others, so it finds an entry only
        ' when the saved value's ToString is one of the GetNames strings added above.
        ComboBoxGraficiGraficoAntiAliasing.SelectedItem = ChiaviRegistro_internal.GraficiGraficoAntiAliasing.ToString
        ComboBoxGraficiGraficoQualitàAntiAliasingTesto.SelectedItem = ChiaviRegistro_internal.GraficiGraficoTextAntiAliasingQuality.ToString

    End Sub

    ''' <summary>
    ''' Loads the title section. It fills the font, colour and enum lists, sets visibility, font,
    ''' text, background, border and shadow from the saved keys, and last enables or disables the
    ''' editing controls to match visibility. Like the chart loader, it adds to the lists without
    ''' clearing them.
    ''' </summary>
    Public Sub CaricaSchedaGraficiTitolo()

        ' The same reflection filter as the chart section feeds five colour combos here.
        Dim SystemDrawingList() As System.Reflection.PropertyInfo = GetType(Color).GetProperties()

        CheckBoxGraficiTitoloVisible.BackColor = Color.Transparent

        LabelGraficiTitoloNomeFont.BackColor = Color.Transparent
        LabelGraficiTitoloDimensioneFont.BackColor = Color.Transparent
        LabelGraficiTitoloForeColor.BackColor = Color.Transparent
        LabelGraficiTitoloOrientamento.BackColor = Color.Transparent
        LabelGraficiTitoloAncoraggio.BackColor = Color.Transparent
        LabelGraficiTitoloAllineamento.BackColor = Color.Transparent
        LabelGraficiTitoloStile.BackColor = Color.Transparent
        LabelGraficiTitoloPrimoColoreSfondo.BackColor = Color.Transparent
        LabelGraficiTitoloSecondoColoreSfondo.BackColor = Color.Transparent
        LabelGraficiTitoloGradienteSfondo.BackColor = Color.Transparent
        LabelGraficiTitoloMotivoSfondo.BackColor = Color.Transparent
        LabelGraficiTitoloColoreBordo.BackColor = Color.Transparent
        LabelGraficiTitoloLarghezzaBordo.BackColor = Color.Transparent
        LabelGraficiTitoloStileBordo.BackColor = Color.Transparent
        LabelGraficiTitoloOmbraBordo.BackColor = Color.Transparent
        LabelGraficiTitoloColoreOmbra.BackColor = Color.Transparent

        ' Only installed font families are offered, so the saved font is selected through the
        ' family it resolves to below.
        For Each Font As FontFamily In FontFamily.Families()   'Riempie le combo con tutti i font possibili      
            ComboBoxGraficiTitoloNomeFont.Items.Add(Font.Name.ToString)
        Next

        For Each PropertyInfo As System.Reflection.PropertyInfo In SystemDrawingList 'riempie le combobox con tutti i colori
            ' Every named colour goes into the five title colour lists in one pass, so they all
            ' list the same colours in the same order.
            If PropertyInfo.PropertyType.Name = "Color" Then
                ComboBoxGraficiTitoloForeColor.Items.Add(PropertyInfo.Name)
                ComboBoxGraficiTitoloPrimoColoreSfondo.Items.Add(PropertyInfo.Name)
                ComboBoxGraficiTitoloSecondoColoreSfondo.Items.Add(PropertyInfo.Name)
                ComboBoxGraficiTitoloColoreBordo.Items.Add(PropertyInfo.Name)
                ComboBoxGraficiTitoloColoreOmbra.Items.Add(PropertyInfo.Name)
            End If
        Next


        ' TextOrientation, Docking, ContentAlignment and TextStyle supply the names for
        ' orientation, docking, alignment and text style, matching the ToString of the saved
        ' values used below.
        Dim arr As String() = [Enum].GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.TextOrientation))
        For Each Orientamento As String In arr ' Riempie la combo con gli enum
            ComboBoxGraficiTitoloOrientamento.Items.Add(Orientamento)
        Next


        Dim arr1 As String() = [Enum].GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.Docking))
        For Each Ancoraggio As String In arr1 ' Riempie la combo con gli enum
            ComboBoxGraficiTitoloAncoraggio.Items.Add(Ancoraggio)
        Next

        ' Alignment names come from System.Drawing.ContentAlignment rather than a charting enum,
        ' so a saved alignment selects an entry only when its ToString is one of these names.
        Dim arr2 As String() = [Enum].GetNames(GetType(System.Drawing.ContentAlignment))
        For Each Allineamento As String In arr2 ' Riempie la combo con gli enum
            ComboBoxGraficiTitoloAllineamento.Items.Add(Allineamento)
        Next

        Dim arr3 As String() = [Enum].GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.TextStyle))
        For Each StyleTextStyle As String In arr3 ' Riempie la combo con gli enum
            ComboBoxGraficiTitoloStile.Items.Add(StyleTextStyle)
        Next

        Dim arr4GradientStyle As String() = [Enum].GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.GradientStyle))
        For Each StyleGradientStyle As String In arr4GradientStyle ' Riempie la combo con gli enum
            ComboBoxGraficiTitoloGradienteSfondo.Items.Add(StyleGradientStyle)
        Next
        Dim arr5 As String() = [Enum].GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.ChartHatchStyle))
        For Each Motivo As String In arr5 ' Riempie la combo con gli enum
            ComboBoxGraficiTitoloMotivoSfondo.Items.Add(Motivo)
        Next


        Dim arr6 As String() = [Enum].GetNames(GetType(System.Windows.Forms.DataVisualization.Charting.ChartDashStyle))
        For Each Style As String In arr6 ' Riempie la combo con gli enum
            ComboBoxGraficiTitoloStileBordo.Items.Add(Style)
        Next


        'cerca dei valori che siano validi rispetto alla lista di tutti i valori possibili    

        'raggruppa titoli:

        CheckBoxGraficiTitoloVisible.Checked = ChiaviRegistro_internal.GraficiTitoloMostraTitolo

        ' The flag is raised just around the font selection, and it is False when this method
        ' returns.
        SwGraficiDatiInCaricamento_internal = True


        ' The family the saved name resolves to is selected; a saved font that is not installed
        ' resolves to the installed substitute, so the list always has it.
        ComboBoxGraficiTitoloNomeFont.SelectedItem = New Font(ChiaviRegistro_internal.GraficiTitoloFontName, 8).FontFamily.Name


        ' Lowering the flag here also lowers it for the caller, which raised it before calling
        ' this method.
        SwGraficiDatiInCaricamento_internal = False


        'hacks

        UpDownGraficiTitoloDimensioneFont.Minimum = ChiaviRegistro_internal.GraficiTitoloFontSize_MinValue
        ' The font size, border width and shadow offset use the same pattern: set the range from
        ' the key's min and max, then try the saved value and fall back to the minimum if it is
        ' out of range.
        UpDownGraficiTitoloDimensioneFont.Maximum = ChiaviRegistro_internal.GraficiTitoloFontSize_MaxValue
        Try
            ' A saved size outside the range makes the Value setter throw, and the control falls
            ' back to the minimum size.
            UpDownGraficiTitoloDimensioneFont.Value = ChiaviRegistro_internal.GraficiTitoloFontSize
        Catch ex As Exception
            UpDownGraficiTitoloDimensioneFont.Value = ChiaviRegistro_internal.GraficiTitoloFontSize_MinValue
        End Try


        ' Colour selections match on Color.Name, and enum selections match on ToString against the
        ' GetNames entries added above.
        ComboBoxGraficiTitoloForeColor.SelectedItem = ChiaviRegistro_internal.GraficiTitoloForeColor.Name
        ComboBoxGraficiTitoloOrientamento.SelectedItem = ChiaviRegistro_internal.GraficiTitoloTextOrientation.ToString
        ComboBoxGraficiTitoloAncoraggio.SelectedItem = ChiaviRegistro_internal.GraficiTitoloDocking.ToString
        ComboBoxGraficiTitoloAllineamento.SelectedItem = ChiaviRegistro_internal.GraficiTitoloAlignment.ToString
        ComboBoxGraficiTitoloStile.SelectedItem = ChiaviRegistro_internal.GraficiTitoloTextStyle.ToString

        'raggruppa sfondo:
        ComboBoxGraficiTitoloPrimoColoreSfondo.SelectedItem = ChiaviRegistro_internal.GraficiTitoloBackColor.Name
        ComboBoxGraficiTitoloSecondoColoreSfondo.SelectedItem = ChiaviRegistro_internal.GraficiTitoloBackSecondaryColor.Name
        ComboBoxGraficiTitoloGradienteSfondo.SelectedItem = ChiaviRegistro_internal.GraficiTitoloBackGradientStyle.ToString
        ComboBoxGraficiTitoloMotivoSfondo.SelectedItem = ChiaviRegistro_internal.GraficiTitoloBackHatchStyle.ToString

        'raggruppa bordo:
        ComboBoxGraficiTitoloColoreBordo.SelectedItem = ChiaviRegistro_internal.GraficiTitoloBorderColor.Name
        ' The border width range is set before its value, since the value must already fit the
        ' range when it is assigned.
        UpDownGraficiTitoloLarghezzaBordo.Minimum = ChiaviRegistro_internal.GraficiTitoloBorderWidth_MinValue
        UpDownGraficiTitoloLarghezzaBordo.Maximum = ChiaviRegistro_internal.GraficiTitoloBorderWidth_MaxValue
        Try
            UpDownGraficiTitoloLarghezzaBordo.Value = ChiaviRegistro_internal.GraficiTitoloBorderWidth
        Catch ex As Exception
            UpDownGraficiTitoloLarghezzaBordo.Value = ChiaviRegistro_internal.GraficiTitoloBorderWidth_MinValue
        End Try

        ComboBoxGraficiTitoloStileBordo.SelectedItem = ChiaviRegistro_internal.GraficiTitoloBorderDashStyle.ToString

        'raggruppa ombra:
        UpDownGraficiTitoloOmbraBordo.Minimum = ChiaviRegistro_internal.GraficiTitoloShadowOffset_MinValue
        ' The shadow offset range comes from its own min and max keys, separate from the border
        ' width range.
        UpDownGraficiTitoloOmbraBordo.Maximum = ChiaviRegistro_internal.GraficiTitoloShadowOffset_MaxValue
        Try
            UpDownGraficiTitoloOmbraBordo.Value = ChiaviRegistro_internal.GraficiTitoloShadowOffset
        Catch ex As Exception
            UpDownGraficiTitoloOmbraBordo.Value = ChiaviRegistro_internal.GraficiTitoloShadowOffset_MinValue
        End Try

        ' The shadow colour is the last saved value applied. The enable/disable pass runs after
        ' it, once the visibility check box holds its saved state.
        ComboBoxGraficiTitoloColoreOmbra.SelectedItem = ChiaviRegistro_internal.GraficiTitoloShadowColor.Name


        'sottogruppi titolo:

        BloccaSbloccaControlliTitolo()


    End Sub

    ''' <summary>
    ''' Enables the sixteen title-editing controls when the visibility check box is ticked and
    ''' disables them when it is not. The check box itself stays enabled, so the user can always
    ''' switch the title back on.
    ''' </summary>
    Public Sub BloccaSbloccaControlliTitolo()

        ' Reads only the check box state, so the result depends on Checked having been set first,
        ' as the title loader does before calling this.
        If CheckBoxGraficiTitoloVisible.Checked Then


            ComboBoxGraficiTitoloNomeFont.Enabled = True
            UpDownGraficiTitoloDimensioneFont.Enabled = True
            ComboBoxGraficiTitoloForeColor.Enabled = True
            ComboBoxGraficiTitoloOrientamento.Enabled = True
            ComboBoxGraficiTitoloAncoraggio.Enabled = True
            ComboBoxGraficiTitoloAllineamento.Enabled = True
            ComboBoxGraficiTitoloStile.Enabled = True
            ComboBoxGraficiTitoloPrimoColoreSfondo.Enabled = True
            ComboBoxGraficiTitoloSecondoColoreSfondo.Enabled = True
            ComboBoxGraficiTitoloGradienteSfondo.Enabled = True
            ComboBoxGraficiTitoloMotivoSfondo.Enabled = True
            ComboBoxGraficiTitoloColoreBordo.Enabled = True
            UpDownGraficiTitoloLarghezzaBordo.Enabled = True
            ComboBoxGraficiTitoloStileBordo.Enabled = True
            UpDownGraficiTitoloOmbraBordo.Enabled = True
            ComboBoxGraficiTitoloColoreOmbra.Enabled = True

        Else

            ' Disabled controls keep their selected values, so switching the title back on shows
            ' the earlier settings unchanged.
            ComboBoxGraficiTitoloNomeFont.Enabled = False
            UpDownGraficiTitoloDimensioneFont.Enabled = False
            ComboBoxGraficiTitoloForeColor.Enabled = False
            ComboBoxGraficiTitoloOrientamento.Enabled = False
            ComboBoxGraficiTitoloAncoraggio.Enabled = False
            ComboBoxGraficiTitoloAllineamento.Enabled = False
            ComboBoxGraficiTitoloStile.Enabled = False
            ComboBoxGraficiTitoloPrimoColoreSfondo.Enabled = False
            ComboBoxGraficiTitoloSecondoColoreSfondo.Enabled = False
            ComboBoxGraficiTitoloGradienteSfondo.Enabled = False
            ComboBoxGraficiTitoloMotivoSfondo.Enabled = False
            ComboBoxGraficiTitoloColoreBordo.Enabled = False
            UpDownGraficiTitoloLarghezzaBordo.Enabled = False
            ComboBoxGraficiTitoloStileBordo.Enabled = False
            UpDownGraficiTitoloOmbraBordo.Enabled = False
            ComboBoxGraficiTitoloColoreOmbra.Enabled = False

        End If

    End Sub

#End Region

End Class
