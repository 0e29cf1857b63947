' Builds a pie chart from a two-column grid, where column 0 holds each slice's label and column 1
' its quantity. ShowNoDialogConDati stores the grid, the parent window and the titles in fields,
' then calls DisegnaGrafico. DisegnaGrafico clears the chart and rebuilds it entirely from those
' fields and the current ModuloInizio.ChiaviRegistro_public settings, so it can be called again at
' any time to refresh the chart. The options menu uses this to redraw after the user changes
' settings, and EseguiLoad tags the window and marks the parent as having a chart.
Option Explicit On 
Imports System.Windows.Forms.DataVisualization.Charting

Public Class FormGraficoTortaEreditato
    Inherits FormMDIChildGraficoEreditato

#Region "Variabili private di supporto"
    ''' <summary>
    ''' Definisce la griglia contenente la composizione (demand).
    ''' </summary>
    Private GrigliaComposizione_internal As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Title and subtitle passed by the caller, kept so that every redraw reuses them.
    ''' </summary>
    Private TitoloFinestraChiamante_internal As String
    Private SottotitoloFinestraChiamante_internal As String

    ''' <summary>
    ''' References to chart elements that DisegnaGrafico recreates on every draw; they are only
    ''' valid until the next redraw clears the chart.
    ''' </summary>
    Private LegendaGrafico_internal As Legend
    Private AreaDisegnoGrafico_internal As ChartArea
    Private AsseXAreaDisegnoGrafico_internal As Axis
    Private AsseYAreaDisegnoGrafico_internal As Axis
    Private TitoloGrafico_internal As Title
    Private SottotitoloGrafico_internal As Title


    Private SerieGraficoComposizione_internal As Series

#End Region


#Region "Metodi pubblici"


    ''' <summary>
    ''' Metodo di visualizzazione "no dialog" (non lanciato come finestra Dialog, ma in aggiunta a quelle
    ''' visualizzate al momento).
    ''' </summary>
    ''' <remarks>E' lo stesso metodo di visualizzazione degli MDIChildren.  </remarks>
    Public Overloads Sub ShowNoDialogConDati(ByRef GrigliaVB As System.Windows.Forms.DataGridView, ByRef FinestraPadre As FormMDIChildGenerico, ByVal Titolo As String, ByVal SottoTitolo As String)


        'Associazione variabili
        'Qual è la tabella da grafare?
        GrigliaComposizione_internal = GrigliaVB
        'Chi è la form padre?
        Me.FinestraGenitore_internal = FinestraPadre
        ' The window caption is the parent's caption plus the chart resource text in parentheses.
        Me.Text = FinestraGenitore_internal.Text & " (" & My.Resources.Grafico & ")"
        TitoloFinestraChiamante_internal = Titolo
        SottotitoloFinestraChiamante_internal = SottoTitolo

        'Chiamata al metodo Disegna
        DisegnaGrafico()



    End Sub


#End Region

#Region "Metodi privati e di Evento"
    ''' <summary>
    ''' Rebuilds the chart from scratch each time, so calling it repeatedly does not add duplicate
    ''' areas, legends, titles or series.
    ''' </summary>
    Public Overrides Sub DisegnaGrafico()
        MyBase.DisegnaGrafico()
        Dim i As Integer
        Dim TempoLoc As String
        Dim VoceLoc As Long
        Dim numcicliLoc As Long = 0

        Dim InizioPrecedenteDelTicketLoc(GrigliaComposizione_internal.Rows.Count - 1) As DateTime
        Dim TempoImpiegatoInizioPrecedenteLoc(GrigliaComposizione_internal.Rows.Count - 1) As Long
        'Azzero il grafico attuale (serve se si richiama il grafico successivamente per aggiornarlo)...
        Grafico.ChartAreas.Clear()
        Grafico.Legends.Clear()
        Grafico.Titles.Clear()
        Grafico.Series.Clear()

        'Imposto le variabili per i disegni...
        AreaDisegnoGrafico_internal = Grafico.ChartAreas.Add("AreaDisegno")
        AsseXAreaDisegnoGrafico_internal = AreaDisegnoGrafico_internal.AxisX
        AsseYAreaDisegnoGrafico_internal = AreaDisegnoGrafico_internal.AxisY
        LegendaGrafico_internal = Grafico.Legends.Add("Legenda")
        'Aggiungo titolo al grafico
        TitoloGrafico_internal = Grafico.Titles.Add(My.Resources.Titolo)
        TitoloGrafico_internal.Name = "Titolo"
        TitoloGrafico_internal.Text = TitoloFinestraChiamante_internal
        'Aggiungo Sottotitolo al grafico
        SottotitoloGrafico_internal = Grafico.Titles.Add(My.Resources.Sottotitolo)
        SottotitoloGrafico_internal.Name = "Sottotitolo"
        SottotitoloGrafico_internal.Text = SottotitoloFinestraChiamante_internal
        'Imposto son titoli assi
        AsseXAreaDisegnoGrafico_internal.Title = My.Resources.Elementi
        AsseYAreaDisegnoGrafico_internal.Title = My.Resources.Quantità
        'Aggiungo la serie da grafare
        SerieGraficoComposizione_internal = New Series(My.Resources.Composizione)
        'Imposto il tipo di grafico (serie) scelto.
        SerieGraficoComposizione_internal.ChartType = DataVisualization.Charting.SeriesChartType.Pie

        'Riempo i dati delle variabili:

        Dim VersoLocaloppureRemotoLoc As FormatoValoriGrafico

        'Imposto tutti i valori  contare in formato Long.
        For i = 0 To GrigliaComposizione_internal.Rows.Count - 1
            ' The first pass sums column 1 into numcicliLoc, the total that the percentage labels
            ' are computed against; a Nothing cell converts to 0 under CLng.
            VoceLoc = CLng(GrigliaComposizione_internal.Rows(i).Cells(1).Value)
            numcicliLoc = numcicliLoc + VoceLoc
        Next

        ' These four tests cover every combination of the two Boolean settings, so exactly one of
        ' them assigns the label format.
        If ModuloInizio.ChiaviRegistro_public.GraficiComposizioneSeriesMostraValori And ModuloInizio.ChiaviRegistro_public.GraficiComposizioneSeriesMostraValoriPercentuali Then
            VersoLocaloppureRemotoLoc = FormatoValoriGrafico.ETICHETTA_VALORE_E_PERCENTUALE
        End If

        If ModuloInizio.ChiaviRegistro_public.GraficiComposizioneSeriesMostraValori And Not ModuloInizio.ChiaviRegistro_public.GraficiComposizioneSeriesMostraValoriPercentuali Then
            VersoLocaloppureRemotoLoc = FormatoValoriGrafico.ETICHETTA_E_VALORE
        End If

        If Not ModuloInizio.ChiaviRegistro_public.GraficiComposizioneSeriesMostraValori And ModuloInizio.ChiaviRegistro_public.GraficiComposizioneSeriesMostraValoriPercentuali Then
            VersoLocaloppureRemotoLoc = FormatoValoriGrafico.ETICHETTA_E_PERCENTUALE
        End If

        If Not ModuloInizio.ChiaviRegistro_public.GraficiComposizioneSeriesMostraValori And Not ModuloInizio.ChiaviRegistro_public.GraficiComposizioneSeriesMostraValoriPercentuali Then
            VersoLocaloppureRemotoLoc = FormatoValoriGrafico.ETICHETTA
        End If

        'Mostro i dati nelle serie...
        For i = 0 To GrigliaComposizione_internal.Rows.Count - 1
            ' The second pass rereads each quantity; the percentage is VoceLoc / numcicliLoc *
            ' 100, rendered with the format string from the settings.
            VoceLoc = CLng(GrigliaComposizione_internal.Rows(i).Cells(1).Value)

            ' For example, with label A, value 30 and a total of 40, ETICHETTA gives "A",
            ' ETICHETTA_E_VALORE gives "A (30)", and the percentage forms give "A (75%)" or "A (30
            ' - 75%)", with 75 rendered by the configured format.
            Select Case VersoLocaloppureRemotoLoc
                Case FormatoValoriGrafico.ETICHETTA
                    TempoLoc = CStr(GrigliaComposizione_internal.Rows(i).Cells(0).Value)
                Case FormatoValoriGrafico.ETICHETTA_E_VALORE
                    TempoLoc = CStr(GrigliaComposizione_internal.Rows(i).Cells(0).Value & " (" & VoceLoc.ToString & ")")
                Case FormatoValoriGrafico.ETICHETTA_E_PERCENTUALE
                    TempoLoc = CStr(GrigliaComposizione_internal.Rows(i).Cells(0).Value & " (" & Format(CDbl(VoceLoc) / CDbl(numcicliLoc) * 100, ModuloInizio.ChiaviRegistro_public.GraficiComposizioneSeriesFormatoValorePercentuale) & "%)")
                Case FormatoValoriGrafico.ETICHETTA_VALORE_E_PERCENTUALE
                    TempoLoc = CStr(GrigliaComposizione_internal.Rows(i).Cells(0).Value & " (" & VoceLoc.ToString & " - " & Format(CDbl(VoceLoc) / CDbl(numcicliLoc) * 100, ModuloInizio.ChiaviRegistro_public.GraficiComposizioneSeriesFormatoValorePercentuale) & "%)")
            End Select

            ' The X value is the composed label text, so it is what the legend and slice labels
            ' show; the Y value sets the slice size.
            SerieGraficoComposizione_internal.Points.AddXY(TempoLoc, VoceLoc)
        Next

        ' Legend and chart area are bound by name, relying on the names "Legenda" and
        ' "AreaDisegno" given when they were added above.
        SerieGraficoComposizione_internal.Legend = LegendaGrafico_internal.Name
        'Sempre basandomi sul nome della area disegno.
        SerieGraficoComposizione_internal.ChartArea = AreaDisegnoGrafico_internal.Name

        'Colori
        SerieGraficoComposizione_internal.Palette = ModuloInizio.ChiaviRegistro_public.GraficiComposizioneSeriesColorPalette

        'Tipo Valori alla base della torta
        If ModuloInizio.ChiaviRegistro_public.GraficiComposizioneSeriesMostraEtichette Then
            ' Hiding labels uses a transparent colour, so the label text is still computed and
            ' laid out, just not visible.
            SerieGraficoComposizione_internal.LabelForeColor = Color.Black
        Else
            SerieGraficoComposizione_internal.LabelForeColor = Color.Transparent
        End If

        If ModuloInizio.ChiaviRegistro_public.GraficiComposizioneSeriesAllowOutsidePlotArea Then
            ' PieLabelStyle is a custom series attribute of the charting library that places pie
            ' labels outside or inside the slices.
            SerieGraficoComposizione_internal("PieLabelStyle") = "Outside"
        Else
            SerieGraficoComposizione_internal("PieLabelStyle") = "Inside"
        End If


        ' The series is added only after it has been fully configured.
        Grafico.Series.Add(SerieGraficoComposizione_internal)

        ' Shared settings are applied to the whole chart before the forced repaint, so they are
        ' included in what is drawn.
        ModuloInizio.AggiornaImpostazioniGrafico(Grafico)
        ' DoEvents processes pending messages, then Update repaints the chart immediately rather
        ' than waiting for the next paint cycle.
        System.Windows.Forms.Application.DoEvents()
        Grafico.Update()
    End Sub
    ''' <summary>
    ''' Opens the options window on the pie-chart tab, then redraws so that any settings changed
    ''' there are read again by DisegnaGrafico.
    ''' </summary>
    Private Sub MenuStripGraficoOpzioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripGraficoOpzioni.Click
        Dim FormOpzioniLoc As New FormOpzioni

        FormOpzioniLoc.ShowDialogConDati(FinestraOpzioniSchedaPreferenziale.GRAFICO_TORTA, False)

        DisegnaGrafico()
    End Sub
    Public Overrides Sub EseguiLoad()

        ' The Tag identifies this window as a pie-chart child.
        Me.Tag = TipoMDIChild.GRAFICO_TORTA

        'Dimensioni finestra
        CalcolaDimensioniInizialiFinestra()

        ' Uses FinestraGenitore_internal, so the parent must already have been assigned
        ' (ShowNoDialogConDati does this); if it is still Nothing, this line throws.
        FinestraGenitore_internal.HaUnGrafico = True
    End Sub
#End Region

End Class
