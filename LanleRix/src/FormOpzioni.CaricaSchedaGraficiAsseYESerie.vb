' Loads the chart option tabs of the options form from the settings held in
' ChiaviRegistro_internal: the Y axis and the backlog, SLA and composition series. It also handles
' applying and closing the form. Each Carica method first makes its labels transparent, then fills
' combo boxes with names taken from Color by reflection, from the ChartDashStyle or
' ChartColorPalette enums, or from the font families. It then selects the entry whose text equals
' the stored value's name, and gives each numeric box its Minimum and Maximum before its Value.
' ButtonImposta_Click runs the ImpostaValoriPreferenzeGrafici routines, copies the general
' controls into ChiaviRegistro_internal and writes the registry and My.Settings, then pushes
' formats and ordering to the main window's Asset1, clears ValoriModificati_internal and closes,
' while FormOpzioni_Closing asks for confirmation only while that flag is set.
Option Explicit On

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting
Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the Y-axis tab: major grid, minor grid and axis title. The combos are filled before
    ''' any SelectedItem is set, because a string can only be selected once it is among the items.
    ''' Items is never cleared, so a second call would add every name again.
    ''' </summary>
    Public Sub CaricaSchedaGraficiAsseY()
        Dim infoClasseTipiDati As Reflection.PropertyInfo()
        Dim infoClasseTipiDatiSingoloTipo As Reflection.PropertyInfo

        ' GetProperties returns the public properties of Color, both the static named colors (Red,
        ' Transparent and so on) and instance ones such as A, R or Name; the loop below keeps only
        ' those whose type is Color.
        infoClasseTipiDati = GetType(System.Drawing.Color).GetProperties()

        'sistemo tutte le label del gruppo in trasparente
        CheckBoxGraficiAsseYMostraGrigliaMaggiore.BackColor = Color.Transparent
        ' A Transparent BackColor makes each control paint with its parent's background, so the
        ' text of the group blends with the tab behind it.
        LabelGraficiAsseYColoreGrigliaMaggiore.BackColor = Color.Transparent
        LabelGraficiAsseYSpessoreGrigliaMaggiore.BackColor = Color.Transparent
        LabelGraficiAsseYStileGrigliaMaggiore.BackColor = Color.Transparent

        CheckBoxGraficiAsseYMostraGrigliaMinore.BackColor = Color.Transparent
        LabelGraficiAsseYColoreGrigliaMinore.BackColor = Color.Transparent
        LabelGraficiAsseYSpessoreGrigliaMinore.BackColor = Color.Transparent
        LabelGraficiAsseYStileGrigliaMinore.BackColor = Color.Transparent

        CheckBoxGraficiAsseYMostraTitoloAsse.BackColor = Color.Transparent
        LabelGraficiAsseYFontTitolo.BackColor = Color.Transparent
        LabelGraficiAsseYFontTitoloDimensione.BackColor = Color.Transparent
        LabelGraficiAsseYFontTitoloColore.BackColor = Color.Transparent

        '*************************************************************************************
        ' popolamento delle combo
        '*************************************************************************************
        For Each infoClasseTipiDatiSingoloTipo In infoClasseTipiDati
            ' Comparing the type name keeps only the named-color properties: Color.Red passes,
            ' while R (Byte) and Name (String) are dropped. The same list goes into all three
            ' color combos, so each can match a stored Color by its Name.
            If infoClasseTipiDatiSingoloTipo.PropertyType.Name = "Color" Then
                ComboBoxGraficiAsseYColoreGrigliaMaggiore.Items.Add(infoClasseTipiDatiSingoloTipo.Name)
                ComboBoxGraficiAsseYColoreGrigliaMinore.Items.Add(infoClasseTipiDatiSingoloTipo.Name)
                ComboBoxGraficiAsseYFontTitoloColore.Items.Add(infoClasseTipiDatiSingoloTipo.Name)
            End If
        Next

        Dim elencoStiliDash As String()
        ' Enum.GetNames yields the ChartDashStyle member names; the stored style is later selected
        ' through its ToString, which produces the same member name.
        elencoStiliDash = System.Enum.GetNames(GetType(Windows.Forms.DataVisualization.Charting.ChartDashStyle))

        'carico la combo degli stili
        Dim nomeStileDash As String
        For Each nomeStileDash In elencoStiliDash
            ' Both grid style combos receive the same list, so either can select any dash style.
            ComboBoxGraficiAsseYStileGrigliaMaggiore.Items.Add(nomeStileDash)
            ComboBoxGraficiAsseYStileGrigliaMinore.Items.Add(nomeStileDash)
        Next

        Dim SingoloFontfamily As FontFamily
        For Each SingoloFontfamily In FontFamily.Families
            ' The title font combo is later matched against a FontFamily.Name, which is the same
            ' text added here.
            ComboBoxGraficiAsseYFontTitolo.Items.Add(SingoloFontfamily.Name.ToString)
        Next SingoloFontfamily

        '*************************************************************************************
        'caricamento delle opzioni
        '*************************************************************************************
        CheckBoxGraficiAsseYMostraGrigliaMaggiore.Checked = ChiaviRegistro_internal.GraficiAsseYMajorGridEnabled
        ' Selection is by text: the stored Color's Name must equal one of the property names added
        ' above, so a stored Color.Red has Name "Red" and selects that entry.
        ComboBoxGraficiAsseYColoreGrigliaMaggiore.SelectedItem = ChiaviRegistro_internal.GraficiAsseYMajorGridLineColor.Name
        ' Minimum and Maximum are set before Value because NumericUpDown.Value throws
        ' ArgumentOutOfRangeException for a number outside that range.
        UpDownGraficiAsseYSpessoreGrigliaMaggiore.Minimum = ChiaviRegistro_internal.GraficiAsseYMajorGridLineWidth_MinValue
        UpDownGraficiAsseYSpessoreGrigliaMaggiore.Maximum = ChiaviRegistro_internal.GraficiAsseYMajorGridLineWidth_MaxValue
        ' A stored width outside the bounds falls back to the minimum: with bounds 1..10, a stored
        ' 15 throws and the box shows 1.
        Try
            UpDownGraficiAsseYSpessoreGrigliaMaggiore.Value = ChiaviRegistro_internal.GraficiAsseYMajorGridLineWidth
        Catch ex As Exception
            UpDownGraficiAsseYSpessoreGrigliaMaggiore.Value = ChiaviRegistro_internal.GraficiAsseYMajorGridLineWidth_MinValue
        End Try
        ' ToString of the stored ChartDashStyle gives the member name, which matches the text put
        ' in the combo by Enum.GetNames.
        ComboBoxGraficiAsseYStileGrigliaMaggiore.SelectedItem = ChiaviRegistro_internal.GraficiAsseYMajorGridLineDashStyle.ToString

        ' The minor grid repeats the major grid pattern with its own keys: check box, color by
        ' name, bounded width with fallback, dash style by name.
        CheckBoxGraficiAsseYMostraGrigliaMinore.Checked = ChiaviRegistro_internal.GraficiAsseYMinorGridEnabled
        ComboBoxGraficiAsseYColoreGrigliaMinore.SelectedItem = ChiaviRegistro_internal.GraficiAsseYMinorGridLineColor.Name
        UpDownGraficiAsseYSpessoreGrigliaMinore.Minimum = ChiaviRegistro_internal.GraficiAsseYMinorGridLineWidth_MinValue
        UpDownGraficiAsseYSpessoreGrigliaMinore.Maximum = ChiaviRegistro_internal.GraficiAsseYMinorGridLineWidth_MaxValue
        Try
            UpDownGraficiAsseYSpessoreGrigliaMinore.Value = ChiaviRegistro_internal.GraficiAsseYMinorGridLineWidth
        Catch ex As Exception
            UpDownGraficiAsseYSpessoreGrigliaMinore.Value = ChiaviRegistro_internal.GraficiAsseYMinorGridLineWidth_MinValue
        End Try
        ComboBoxGraficiAsseYStileGrigliaMinore.SelectedItem = ChiaviRegistro_internal.GraficiAsseYMinorGridLineDashStyle.ToString

        CheckBoxGraficiAsseYMostraTitoloAsse.Checked = ChiaviRegistro_internal.GraficiAsseYMostraTitolo
        ' The flag is raised only around the font selection and lowered right after, so code run
        ' during this SelectedItem change can see that a value is being loaded.
        SwGraficiDatiInCaricamento_internal = True
        ' FontFamily.Families lists installed fonts only, so the family the stored name resolves to
        ' is selected: a stored font that is not installed gives the installed substitute.
        ComboBoxGraficiAsseYFontTitolo.SelectedItem = New Font(ChiaviRegistro_internal.GraficiAsseYFontName, 8).FontFamily.Name
        SwGraficiDatiInCaricamento_internal = False
        ' Font size follows the same order as the widths: bounds first, then the stored size,
        ' falling back to the minimum when it lies outside them.
        UpDownGraficiAsseYFontTitoloDimensione.Minimum = ChiaviRegistro_internal.GraficiAsseYFontSize_MinValue
        UpDownGraficiAsseYFontTitoloDimensione.Maximum = ChiaviRegistro_internal.GraficiAsseYFontSize_MaxValue
        Try
            UpDownGraficiAsseYFontTitoloDimensione.Value = ChiaviRegistro_internal.GraficiAsseYFontSize
        Catch ex As Exception
            UpDownGraficiAsseYFontTitoloDimensione.Value = ChiaviRegistro_internal.GraficiAsseYFontSize_MinValue
        End Try
        ' The title color is matched by Name against the same named-color list as the grid colors.
        ComboBoxGraficiAsseYFontTitoloColore.SelectedItem = ChiaviRegistro_internal.GraficiAsseYFontTitoloColor.Name

        'blocco/sblocco dei controlli condizionati
        BloccaSbloccaControlliAsseYMaggiore()
        ' These three calls come after every check box and value of the tab has been loaded, so
        ' they see the stored states.
        BloccaSbloccaControlliAsseYMinore()
        BloccaSbloccaControlliAsseYTitolo()
    End Sub

    ''' <summary>
    ''' Loads the backlog series tab: line color with its transparency and width, shadow color with
    ''' its transparency and offset, and the show-values check box. Colors come from the same
    ''' reflection over Color as the Y-axis tab. Unlike the other two series tabs, this one never
    ''' raises SwGraficiDatiInCaricamento_internal.
    ''' </summary>
    Public Sub CaricaSchedaGraficiSerieBacklog()
        Dim infoClasseTipiDati As Reflection.PropertyInfo()
        Dim infoClasseTipiDatiSingoloTipo As Reflection.PropertyInfo

        infoClasseTipiDati = GetType(System.Drawing.Color).GetProperties()

        'sistemo tutte le label del gruppo in trasparente
        LabelGraficiSerieBacklogColoreLinea.BackColor = Color.Transparent
        LabelGraficiSerieBacklogColoreLineaTrasparenza.BackColor = Color.Transparent
        LabelGraficiSerieBacklogSpessoreLinea.BackColor = Color.Transparent
        LabelGraficiSerieBacklogColoreOmbra.BackColor = Color.Transparent
        LabelGraficiSerieBacklogTrasparenzaOmbra.BackColor = Color.Transparent
        LabelGraficiSerieBacklogOffsetOmbra.BackColor = Color.Transparent

        For Each infoClasseTipiDatiSingoloTipo In infoClasseTipiDati
            If infoClasseTipiDatiSingoloTipo.PropertyType.Name = "Color" Then
                ' Line and shadow combos get identical named-color lists, so both match stored
                ' colors by Name.
                ComboBoxGraficiSerieBacklogColoreLinea.Items.Add(infoClasseTipiDatiSingoloTipo.Name)
                ComboBoxGraficiSerieBacklogColoreOmbra.Items.Add(infoClasseTipiDatiSingoloTipo.Name)
            End If
        Next

        '*************************************************************************************
        'caricamento delle opzioni
        '*************************************************************************************
        ComboBoxGraficiSerieBacklogColoreLinea.SelectedItem = ChiaviRegistro_internal.GraficiBacklogColor.Name
        UpDownGraficiSerieBacklogColoreLineaTrasparenza.Minimum = ChiaviRegistro_internal.GraficiBacklogColorTransparency_MinValue
        UpDownGraficiSerieBacklogColoreLineaTrasparenza.Maximum = ChiaviRegistro_internal.GraficiBacklogColorTransparency_MaxValue
        ' The stored transparency must already lie between the bounds just set, since no fallback
        ' wraps this assignment.
        UpDownGraficiSerieBacklogColoreLineaTrasparenza.Value = ChiaviRegistro_internal.GraficiBacklogColorTransparency
        UpDownGraficiSerieBacklogSpessoreLinea.Minimum = ChiaviRegistro_internal.GraficiBacklogBorderWidth_MinValue
        UpDownGraficiSerieBacklogSpessoreLinea.Maximum = ChiaviRegistro_internal.GraficiBacklogBorderWidth_MaxValue
        ' The line width gets the usual fallback: a value outside its bounds leaves the box at the
        ' minimum.
        Try
            UpDownGraficiSerieBacklogSpessoreLinea.Value = ChiaviRegistro_internal.GraficiBacklogBorderWidth
        Catch ex As Exception
            UpDownGraficiSerieBacklogSpessoreLinea.Value = ChiaviRegistro_internal.GraficiBacklogBorderWidth_MinValue
        End Try

        ' The shadow group repeats the line group: color by name, transparency bounded without
        ' fallback, offset bounded with fallback to the minimum.
        ComboBoxGraficiSerieBacklogColoreOmbra.SelectedItem = ChiaviRegistro_internal.GraficiBacklogShadowColor.Name
        UpDownGraficiSerieBacklogTrasparenzaOmbra.Minimum = ChiaviRegistro_internal.GraficiBacklogShadowColorTransparency_MinValue
        UpDownGraficiSerieBacklogTrasparenzaOmbra.Maximum = ChiaviRegistro_internal.GraficiBacklogShadowColorTransparency_MaxValue
        UpDownGraficiSerieBacklogTrasparenzaOmbra.Value = ChiaviRegistro_internal.GraficiBacklogShadowColorTransparency
        UpDownGraficiSerieBacklogOffsetOmbra.Minimum = ChiaviRegistro_internal.GraficiBacklogShadowOffset_MinValue
        UpDownGraficiSerieBacklogOffsetOmbra.Maximum = ChiaviRegistro_internal.GraficiBacklogShadowOffset_MaxValue
        Try
            UpDownGraficiSerieBacklogOffsetOmbra.Value = ChiaviRegistro_internal.GraficiBacklogShadowOffset
        Catch ex As Exception
            UpDownGraficiSerieBacklogOffsetOmbra.Value = ChiaviRegistro_internal.GraficiBacklogShadowOffset_MinValue
        End Try

        ' The show-values option is a plain Boolean copied onto the check box.
        CheckBoxGraficiSerieBacklogMostraValori.Checked = ChiaviRegistro_internal.GraficiBacklogMostraValori

    End Sub

    ''' <summary>
    ''' Loads the SLA series tab: color and transparency for the all, on-time, late, suspended and
    ''' minimum-SLA series, then the shadow, the cylinder and clustered-3D options. The loading flag
    ''' stays raised across every assignment.
    ''' </summary>
    Public Sub CaricaSchedaGraficiSerieSLA()
        Dim infoClasseTipiDati As Reflection.PropertyInfo()
        Dim infoClasseTipiDatiSingoloTipo As Reflection.PropertyInfo

        infoClasseTipiDati = GetType(System.Drawing.Color).GetProperties()

        'sistemo tutte le label del gruppo in trasparente
        LabelGraficiSerieSLADescrizioneTicketTuttiColore.BackColor = Color.Transparent
        LabelGraficiSerieSLADescrizioneTicketTuttiTrasparenza.BackColor = Color.Transparent
        LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoColore.BackColor = Color.Transparent
        LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoTrasparenza.BackColor = Color.Transparent
        LabelGraficiSerieSLADescrizioneTicketElaboratiFuoriTempoColore.BackColor = Color.Transparent
        LabelGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza.BackColor = Color.Transparent
        LabelGraficiSerieSLADescrizioneTicketSospesiColore.BackColor = Color.Transparent
        LabelGraficiSerieSLADescrizioneTicketSospesiTrasparenza.BackColor = Color.Transparent
        LabelGraficiSerieSLADescrizioneTicketSLAMinimoColore.BackColor = Color.Transparent
        LabelGraficiSerieSLADescrizioneTicketSLAMinimoTrasparenza.BackColor = Color.Transparent
        CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D.BackColor = Color.Transparent
        LabelGraficiSerieSLADescrizioneOmbraColore.BackColor = Color.Transparent
        LabelGraficiSerieSLADescrizioneOmbraTrasparenza.BackColor = Color.Transparent
        LabelGraficiSerieSLADescrizioneOmbraOffset.BackColor = Color.Transparent
        CheckBoxGraficiSerieSLAMostraColonneComeCilindri.BackColor = Color.Transparent
        ' The 3D clustering check box is made transparent here as well, and its value is loaded at
        ' the end of this method.
        CheckBoxAreaDisegno3DRaggruppaValori.BackColor = Color.Transparent

        '*************************************************************************************
        ' popolamento delle combo
        '*************************************************************************************
        For Each infoClasseTipiDatiSingoloTipo In infoClasseTipiDati
            If infoClasseTipiDatiSingoloTipo.PropertyType.Name = "Color" Then
                ' All six color combos share one named-color list, so any series can take any
                ' named color.
                ComboBoxGraficiSerieSLATicketTuttiColore.Items.Add(infoClasseTipiDatiSingoloTipo.Name)
                ComboBoxGraficiSerieSLATicketSLAMinimoColore.Items.Add(infoClasseTipiDatiSingoloTipo.Name)
                ComboBoxGraficiSerieSLATicketElaboratiInTempoColore.Items.Add(infoClasseTipiDatiSingoloTipo.Name)
                ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore.Items.Add(infoClasseTipiDatiSingoloTipo.Name)
                ComboBoxGraficiSerieSLATicketSospesiColore.Items.Add(infoClasseTipiDatiSingoloTipo.Name)
                ComboBoxGraficiSerieSLAOmbraColore.Items.Add(infoClasseTipiDatiSingoloTipo.Name)
            End If
        Next


        '*************************************************************************************
        'caricamento delle opzioni
        '*************************************************************************************
        SwGraficiDatiInCaricamento_internal = True
        ' SwGraficiDatiInCaricamento_internal stays True from here to the end of the method,
        ' covering every combo, numeric box and check box change made during loading.
        ComboBoxGraficiSerieSLATicketTuttiColore.SelectedItem = ChiaviRegistro_internal.GraficiSLATicketTuttiColor.Name
        UpDownGraficiSerieSLATicketTuttiTrasparenza.Minimum = ChiaviRegistro_internal.GraficiSLATicketTuttiColorTransparency_MinValue
        UpDownGraficiSerieSLATicketTuttiTrasparenza.Maximum = ChiaviRegistro_internal.GraficiSLATicketTuttiColorTransparency_MaxValue
        ' Each series sets its transparency bounds before the value; the value is assigned
        ' directly and must lie within those bounds.
        UpDownGraficiSerieSLATicketTuttiTrasparenza.Value = ChiaviRegistro_internal.GraficiSLATicketTuttiColorTransparency

        ComboBoxGraficiSerieSLATicketElaboratiInTempoColore.SelectedItem = ChiaviRegistro_internal.GraficiSLATicketInTempoColor.Name
        UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza.Minimum = ChiaviRegistro_internal.GraficiSLATicketInTempoColorTransparency_MinValue
        UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza.Maximum = ChiaviRegistro_internal.GraficiSLATicketInTempoColorTransparency_MaxValue
        UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza.Value = ChiaviRegistro_internal.GraficiSLATicketInTempoColorTransparency

        ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore.SelectedItem = ChiaviRegistro_internal.GraficiSLATicketFuoriTempoColor.Name
        UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza.Minimum = ChiaviRegistro_internal.GraficiSLATicketFuoriTempoColorTransparency_MinValue
        UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza.Maximum = ChiaviRegistro_internal.GraficiSLATicketFuoriTempoColorTransparency_MaxValue
        UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza.Value = ChiaviRegistro_internal.GraficiSLATicketFuoriTempoColorTransparency

        ComboBoxGraficiSerieSLATicketSospesiColore.SelectedItem = ChiaviRegistro_internal.GraficiSLATicketSospesiColor.Name
        UpDownGraficiSerieSLATicketSospesiTrasparenza.Minimum = ChiaviRegistro_internal.GraficiSLATicketSospesiColorTransparency_MinValue
        UpDownGraficiSerieSLATicketSospesiTrasparenza.Maximum = ChiaviRegistro_internal.GraficiSLATicketSospesiColorTransparency_MaxValue
        UpDownGraficiSerieSLATicketSospesiTrasparenza.Value = ChiaviRegistro_internal.GraficiSLATicketSospesiColorTransparency

        ComboBoxGraficiSerieSLATicketSLAMinimoColore.SelectedItem = ChiaviRegistro_internal.GraficiSLATicketValoreMinimoColor.Name
        UpDownGraficiSerieSLATicketSLAMinimoTrasparenza.Minimum = ChiaviRegistro_internal.GraficiSLATicketValoreMinimoColorTransparency_MinValue
        UpDownGraficiSerieSLATicketSLAMinimoTrasparenza.Maximum = ChiaviRegistro_internal.GraficiSLATicketValoreMinimoColorTransparency_MaxValue
        UpDownGraficiSerieSLATicketSLAMinimoTrasparenza.Value = ChiaviRegistro_internal.GraficiSLATicketValoreMinimoColorTransparency
        ' The minimum-line check box is loaded together with the rest of the minimum-SLA group.
        CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D.Checked = ChiaviRegistro_internal.GraficiSLAMostraMinimoComeLinea

        ComboBoxGraficiSerieSLAOmbraColore.SelectedItem = ChiaviRegistro_internal.GraficiSLAShadowColor.Name
        UpDownGraficiSerieSLAOmbraTrasparenza.Minimum = ChiaviRegistro_internal.GraficiSLAShadowColorTransparency_MinValue
        UpDownGraficiSerieSLAOmbraTrasparenza.Maximum = ChiaviRegistro_internal.GraficiSLAShadowColorTransparency_MaxValue
        UpDownGraficiSerieSLAOmbraTrasparenza.Value = ChiaviRegistro_internal.GraficiSLAShadowColorTransparency
        UpDownGraficiSerieSLAOmbraOffset.Minimum = ChiaviRegistro_internal.GraficiSLAShadowOffset_MinValue
        UpDownGraficiSerieSLAOmbraOffset.Maximum = ChiaviRegistro_internal.GraficiSLAShadowOffset_MaxValue
        ' Of the SLA numeric boxes, only the shadow offset falls back to its minimum when the
        ' stored value is out of range.
        Try
            UpDownGraficiSerieSLAOmbraOffset.Value = ChiaviRegistro_internal.GraficiSLAShadowOffset
        Catch ex As Exception
            UpDownGraficiSerieSLAOmbraOffset.Value = ChiaviRegistro_internal.GraficiSLAShadowOffset_MinValue
        End Try

        CheckBoxGraficiSerieSLAMostraColonneComeCilindri.Checked = ChiaviRegistro_internal.GraficiSLAMostraColonneComeCilindri

        ' The clustering option is the last value loaded, just before the flag is lowered.
        CheckBoxAreaDisegno3DRaggruppaValori.Checked = ChiaviRegistro_internal.Grafici3DStyleIsClustered
        SwGraficiDatiInCaricamento_internal = False
    End Sub

    ''' <summary>
    ''' Loads the composition series tab: color palette, label options, value and percentage
    ''' display, and the percentage format text. The palette list comes from the ChartColorPalette
    ''' enum rather than from Color.
    ''' </summary>
    Public Sub CaricaSchedaGraficiSerieComposizione()
        'sistemo tutte le label del gruppo in trasparente
        LabelGraficiSerieComposizioneSchemaColori.BackColor = Color.Transparent
        CheckBoxGraficiSerieComposizioneMostraEtichette.BackColor = Color.Transparent
        CheckBoxGraficiSerieComposizioneEtichetteEsterne.BackColor = Color.Transparent

        Dim elencoColorPalette As String()
        ' Enum.GetNames gives the palette member names; the stored palette's ToString returns the
        ' same name, which is how the selection below finds its entry.
        elencoColorPalette = System.Enum.GetNames(GetType(Windows.Forms.DataVisualization.Charting.ChartColorPalette))

        'carico gli schemi di colori
        Dim nomePalette As String
        For Each nomePalette In elencoColorPalette
            ComboBoxGraficiSerieComposizioneSchemaColori.Items.Add(nomePalette)
        Next

        '*************************************************************************************
        'caricamento delle opzioni
        '*************************************************************************************
        ComboBoxGraficiSerieComposizioneSchemaColori.SelectedItem = ChiaviRegistro_internal.GraficiComposizioneSeriesColorPalette.ToString

        ' The label, outside-label, value and percentage options are plain Booleans copied onto
        ' their check boxes.
        CheckBoxGraficiSerieComposizioneMostraEtichette.Checked = ChiaviRegistro_internal.GraficiComposizioneSeriesMostraEtichette

        CheckBoxGraficiSerieComposizioneEtichetteEsterne.Checked = ChiaviRegistro_internal.GraficiComposizioneSeriesAllowOutsidePlotArea

        CheckBoxGraficiSerieComposizioneMostraValori.Checked = ChiaviRegistro_internal.GraficiComposizioneSeriesMostraValori

        CheckBoxGraficiSerieComposizioneMostraValoriPercentuali.Checked = ChiaviRegistro_internal.GraficiComposizioneSeriesMostraValoriPercentuali

        ' The percentage format string is shown exactly as stored; nothing here checks it.
        TextBoxGraficiSerieComposizioneFormatoValorePercentuale.Text = ChiaviRegistro_internal.GraficiComposizioneSeriesFormatoValorePercentuale
    End Sub

    ''' <summary>
    ''' Decides whether a close request goes ahead. When RientroDaDialogApriFile_internal is set,
    ''' exactly one request is cancelled and the flag is cleared, so the next one is handled
    ''' normally. Otherwise pending changes raise a Yes/No prompt: Yes lets the form close and the
    ''' changes are lost, No keeps it open.
    ''' </summary>
    Private Sub FormOpzioni_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If RientroDaDialogApriFile_internal Then
            e.Cancel = True
            RientroDaDialogApriFile_internal = False
            Exit Sub
        End If

        If ValoriModificati_internal Then
            ' MsgBox returns the button pressed; only Yes lets the close through.
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
                Exit Sub
            End If
        Else
            ' With no pending changes, the close goes ahead without any prompt.
            e.Cancel = False
        End If

    End Sub

    Private Sub ButtonImposta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImposta.Click
        ' The button is disabled first so further clicks cannot start a second save while this one
        ' runs; the form closes at the end, so it is never enabled again here.
        ButtonImposta.Enabled = False

        ' Each chart tab group is handled by its own routine, called in the fixed order listed in
        ' ImpostaValoriPreferenzeGrafici.
        ImpostaValoriPreferenzeGrafici()

        ' The registry keys are written at this point, after the chart routines have run.
        ModuloChiaviRegistro.ScriviChiaveCurrentUserSoftwareGarbeVoControlloRemoto()

        ChiaviRegistro_internal.OrdinaOggettiHardwarePerTipoProduttoreModello = RadioButtonOrdinaTipoProduttoreModello.Checked
        ' The setting is stored inverted: a checked box (run updates at start) gives
        ' SaltaAutoUpdateInAvvio = False.
        ChiaviRegistro_internal.SaltaAutoUpdateInAvvio = Not CheckBoxEseguiAutomaticUpdatesInAvvio.Checked

        ' CInt rounds the Decimal Value to the nearest integer, with ties to even: 2.5 gives 2 and
        ' 3.5 gives 4.
        ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente = CInt(UpDownNumeroMassimoOggettiCreabiliContemporaneamente.Value)

        ' CShort holds only -32768..32767 and raises OverflowException outside it, so the
        ' control's range must stay inside those limits.
        ChiaviRegistro_internal.ConnectionTimeOut = CShort(UpDownConnectionTimeOut.Value)

        ChiaviRegistro_internal.NumeroMassimoQueryPersonalizzate = CInt(NumericUpDownNumeroMassimoQueryPersonalizzate.Value)
        ' The path is taken as typed; nothing here checks that it exists.
        ChiaviRegistro_internal.PercorsoQueryPersonalizzate = TextBoxPercorsoQueryPersonalizzate.Text

        ' The six format strings are copied verbatim from their text boxes.
        ChiaviRegistro_internal.FormatoDataOraLunga = TextBoxFormatoDataOraLunga.Text
        ChiaviRegistro_internal.FormatoDataLunga = TextBoxFormatoDataLunga.Text
        ChiaviRegistro_internal.FormatoDataOraBreve = TextBoxFormatoDataOraBreve.Text
        ChiaviRegistro_internal.FormatoDataBreve = TextBoxFormatoDataBreve.Text
        ChiaviRegistro_internal.FormatoIntervalloLungo = TextBoxFormatoIntervalloLungo.Text
        ChiaviRegistro_internal.FormatoIntervalloBreve = TextBoxFormatoIntervalloBreve.Text

        ' The connection tree is written back only when its order was changed in this form.
        If SwConnessioniRiordinate_internal Then
            ModuloChiaviRegistro.ScriviChiaveCurrentUserGarbeVoConnessioni(AlberoConnessioni)
        End If

        ' My.Settings.Save persists the user-scoped application settings.
        My.Settings.Save()

        ' The main window's Asset1 receives the new date and time formats at once, so it does not
        ' wait for a restart.
        FinestraMDIMain_global.Asset1.AggiornaFormatiDataEOra(ChiaviRegistro_internal.FormatoDataOraLunga, ChiaviRegistro_public.FormatoDataOraBreve, ChiaviRegistro_internal.FormatoDataLunga, ChiaviRegistro_internal.FormatoDataBreve)
        FinestraMDIMain_global.Asset1.ConfiguraAssetAccessoRemoto(ArrayControlliRemoti_public)

        ' The hardware ordering just taken from the radio button is passed on to Asset1.
        FinestraMDIMain_global.Asset1.ConfiguraAssetTipoOrdinamento(ChiaviRegistro_internal.OrdinaOggettiHardwarePerTipoProduttoreModello)

        Dim culturaSelezionata As String
        ' The language combo must have an item selected, because SelectedItem is dereferenced
        ' here.
        culturaSelezionata = ComboBoxSceltaLingua.SelectedItem.ToString

        ' The combo text is compared with localized resource strings under the current UI culture,
        ' so the combo must hold the same resource texts. If none matches, DefaultCulture keeps
        ' its previous value.
        If culturaSelezionata = My.Resources.Italiano Then
            ChiaviRegistro_internal.DefaultCulture = New System.Globalization.CultureInfo("it-IT")
        ElseIf culturaSelezionata = My.Resources.Inglese Then
            ChiaviRegistro_internal.DefaultCulture = New System.Globalization.CultureInfo("en-US")
        ElseIf culturaSelezionata = My.Resources.Francese Then
            ChiaviRegistro_internal.DefaultCulture = New System.Globalization.CultureInfo("fr-FR")
        ElseIf culturaSelezionata = My.Resources.Tedesco Then
            ChiaviRegistro_internal.DefaultCulture = New System.Globalization.CultureInfo("de-DE")
        ElseIf culturaSelezionata = My.Resources.Spagnolo Then
            ChiaviRegistro_internal.DefaultCulture = New System.Globalization.CultureInfo("es-ES")
        ElseIf culturaSelezionata = My.Resources.Portoghese Then
            ChiaviRegistro_internal.DefaultCulture = New System.Globalization.CultureInfo("pt-PT")
        End If

        'si torna al buono
        ValoriModificati_internal = False

        ' ValoriModificati_internal was just cleared, so the Closing handler lets this close
        ' through without the confirmation prompt. The one exception is a still-set
        ' RientroDaDialogApriFile_internal, which cancels this close.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the chart setters in a fixed order: general, title, subtitle, plot area, legend, X
    ''' axis, Y axis, then the backlog, SLA and composition series. ButtonImposta_Click calls it
    ''' before the registry keys are written.
    ''' </summary>
    Private Sub ImpostaValoriPreferenzeGrafici()
        '**************************************************************************
        'GRAFICI
        '**************************************************************************
        ImpostaValoriPreferenzeGraficiGenerale()

        ' HEADER
        ImpostaValoriPreferenzeGraficiTitolo()
        ImpostaValoriPreferenzeGraficiSottotitolo()

        'AREA DEL GRAFICO
        ImpostaValoriPreferenzeGraficiAreaDisegno()

        'LEGENDA
        ImpostaValoriPreferenzeGraficiLegenda()

        ' ASSE DELLE ASCISSE (X)
        ImpostaValoriPreferenzeGraficiAsseX()

        ' ASSE DELLE ORDINATE
        ImpostaValoriPreferenzeGraficiAsseY()

        ' SERIE BACKLOG
        ImpostaValoriPreferenzeGraficiSerieBacklog()

        ' SERIE SLA
        ImpostaValoriPreferenzeGraficiSerieSLA()

        ' SERIE COMPOSIZIONE TEMPI
        ImpostaValoriPreferenzeGraficiSerieComposizione()

    End Sub

End Class
