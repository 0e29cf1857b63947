' Holds the options form's private state and wires up its construction and disposal. The Boolean
' flags and the button text are set when the form is built. The chart objects (legend, drawing
' area, its two axes, titles and seven series) are also created here, once per form instance. The
' constructor builds the designer controls. Dispose releases the designer's component container
' and then the base form.
Imports LanleRix.Forms
Imports LanleRix.Registry
Imports LanleRix.Struttura
Imports LanleRix.ImageControls
Imports System.ComponentModel
Imports System.Windows.Forms
Imports LanleRix.ModuliComuni
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

#Region "Dichiarazioni"

    Private ValoriModificati_internal As Boolean = False
    Private SwControlloInizializzato_internal As Boolean = False
    Private SwComboBoxSceltaLinguaInCaricamento_internal As Boolean = False
    Private RientroDaDialogApriFile_internal As Boolean = False
    ''' <summary>
    ''' The leading space is joined to the localized text while fields are initialized, so the text
    ''' comes from the resource culture in effect when the form is constructed.
    ''' </summary>
    Private TestoBottoneControlloRemotoStandard_internal As String = " " & My.Resources.Inserisci_un_software_di_controllo_remoto
    Private SwGraficiDatiInCaricamento_internal As Boolean = False
    Private LegendaGrafico_internal As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend("Legenda")
    Private AreaDisegnoGrafico_internal As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea("AreaDisegno")
    ''' <summary>
    ''' Field initializers run in declaration order, so the chart area already exists when its AxisX
    ''' and AxisY are read; moving these above the area's declaration would throw a
    ''' NullReferenceException.
    ''' </summary>
    Private AsseXAreaDisegnoGrafico_internal As System.Windows.Forms.DataVisualization.Charting.Axis = AreaDisegnoGrafico_internal.AxisX
    Private AsseYAreaDisegnoGrafico_internal As System.Windows.Forms.DataVisualization.Charting.Axis = AreaDisegnoGrafico_internal.AxisY
    Private TitoloGrafico_internal As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title(My.Resources.Titolo)
    Private SottoTitoloGrafico_internal As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title(My.Resources.Sottotitolo)
    ''' <summary>
    ''' Series names come from resources; a chart's series collection rejects two series with the
    ''' same name, so these localized strings must stay distinct.
    ''' </summary>
    Private SerieGraficoBacklog_internal As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series(My.Resources.Backlog)
    Private SerieGraficoSLATicketTutti_internal As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series(My.Resources.Tickets_tutti)
    Private SerieGraficoSLATicketInTempo_internal As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series(My.Resources.In_tempo)
    Private SerieGraficoSLATicketFuoriTempo_internal As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series(My.Resources.Fuori_tempo)
    Private SerieGraficoSLATicketSospesi_internal As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series(My.Resources.Sospesi)
    Private SerieGraficoSLATicketSLAMinimo_internal As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series(My.Resources.Minimo_richiesto)
    Private SerieGraficoComposizione_internal As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series(My.Resources.Composizione)

    Private SwAvvisoRicaricaConnessioniGiàVisualizzato_internal As Boolean = False
    Private SwConnessioniRiordinate_internal As Boolean = False

#End Region

    ''' <summary>
    ''' In Visual Basic, field initializers run before this body, so every chart object above
    ''' already exists when InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' skipped; components is Nothing when the designer created no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block makes the base form release its handle even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
