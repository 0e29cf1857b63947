Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormOpzioni))
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.ImageListBottoniGrandi = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListBottoniPiccoli = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonHelp = New System.Windows.Forms.Button()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.ButtonImposta = New System.Windows.Forms.Button()
        Me.TabControlOpzioni = New System.Windows.Forms.TabControl()
        Me.TabPageOggetti = New System.Windows.Forms.TabPage()
        Me.GroupBoxPercorsoQueryPersonalizzate = New System.Windows.Forms.GroupBox()
        Me.ButtonEliminaPercorsoQueryPersonalizzate = New System.Windows.Forms.Button()
        Me.LabelPercorsoQueryPersonalizzate = New System.Windows.Forms.Label()
        Me.NumericUpDownNumeroMassimoQueryPersonalizzate = New System.Windows.Forms.NumericUpDown()
        Me.LabelNumeroMassimoDiQueryPersonalizzate = New System.Windows.Forms.Label()
        Me.ButtonSfogliaPercorsoQueryPersonalizzate = New System.Windows.Forms.Button()
        Me.TextBoxPercorsoQueryPersonalizzate = New System.Windows.Forms.TextBox()
        Me.GroupBoxLimiteCreazioneOggetti = New System.Windows.Forms.GroupBox()
        Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente = New System.Windows.Forms.NumericUpDown()
        Me.LabelNumeroMassimoOggettiCreabiliContemporaneamente = New System.Windows.Forms.Label()
        Me.GroupBoxOrdinamentoNellaStruttura = New System.Windows.Forms.GroupBox()
        Me.RadioButtonOrdinaTipoProduttoreModello = New System.Windows.Forms.RadioButton()
        Me.RadioButtonOrdinaNomeNetBIOS = New System.Windows.Forms.RadioButton()
        Me.TabPageRemoteControl = New System.Windows.Forms.TabPage()
        Me.ButtonEliminaRemoteControl15 = New System.Windows.Forms.Button()
        Me.ButtonEliminaRemoteControl14 = New System.Windows.Forms.Button()
        Me.ButtonEliminaRemoteControl13 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl15 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl14 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl13 = New System.Windows.Forms.Button()
        Me.PictureBoxIconaStandard = New System.Windows.Forms.PictureBox()
        Me.ButtonEliminaRemoteControl6 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl6 = New System.Windows.Forms.Button()
        Me.ButtonEliminaRemoteControl5 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl5 = New System.Windows.Forms.Button()
        Me.ButtonEliminaRemoteControl4 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl4 = New System.Windows.Forms.Button()
        Me.ButtonEliminaRemoteControl3 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl3 = New System.Windows.Forms.Button()
        Me.ButtonEliminaRemoteControl2 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl2 = New System.Windows.Forms.Button()
        Me.ButtonEliminaRemoteControl1 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl1 = New System.Windows.Forms.Button()
        Me.ButtonEliminaRemoteControl12 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl12 = New System.Windows.Forms.Button()
        Me.ButtonEliminaRemoteControl11 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl11 = New System.Windows.Forms.Button()
        Me.ButtonEliminaRemoteControl10 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl10 = New System.Windows.Forms.Button()
        Me.ButtonEliminaRemoteControl9 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl9 = New System.Windows.Forms.Button()
        Me.ButtonEliminaRemoteControl8 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl8 = New System.Windows.Forms.Button()
        Me.ButtonEliminaRemoteControl7 = New System.Windows.Forms.Button()
        Me.ButtonRemoteControl7 = New System.Windows.Forms.Button()
        Me.TabPageGrafici = New System.Windows.Forms.TabPage()
        Me.RadioButtonMostraGraficoComeTorta = New System.Windows.Forms.RadioButton()
        Me.RadioButtonMostraGraficoComeBarre = New System.Windows.Forms.RadioButton()
        Me.LabelMostraGraficoCome = New System.Windows.Forms.Label()
        Me.RadioButtonMostraGraficoComeLinea = New System.Windows.Forms.RadioButton()
        Me.TabControlGrafici = New System.Windows.Forms.TabControl()
        Me.TabPageGraficiGrafico = New System.Windows.Forms.TabPage()
        Me.ComboBoxGraficiGraficoTipoBordo = New System.Windows.Forms.ComboBox()
        Me.UpDownGraficiGraficoLarghezzaBordo = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiGraficoQualitàAntiAliasingTesto = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiGraficoQualitàAntiAliasingTesto = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiGraficoAntiAliasing = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiGraficoAntiAliasing = New System.Windows.Forms.Label()
        Me.LabelGraficiGraficoMotivoSfondo = New System.Windows.Forms.Label()
        Me.LabelGraficiGraficoSecondoColoreSfondo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiGraficoSecondoColoreSfondo = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiGraficoMotivoSfondo = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiGraficoGradienteSfondo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiGraficoGradienteSfondo = New System.Windows.Forms.Label()
        Me.LabelGraficiGraficoPrimoColoreSfondo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiGraficoPrimoColoreSfondo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiGraficoLarghezzaBordo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiGraficoStileBordo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiGraficoStileBordo = New System.Windows.Forms.Label()
        Me.LabelGraficiGraficoTipoBordo = New System.Windows.Forms.Label()
        Me.LabelGraficiGraficoColoreBordo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiGraficoColoreBordo = New System.Windows.Forms.ComboBox()
        Me.TabPageGraficiTitolo = New System.Windows.Forms.TabPage()
        Me.ComboBoxGraficiTitoloAllineamento = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiTitoloOrientamento = New System.Windows.Forms.ComboBox()
        Me.UpDownGraficiTitoloOmbraBordo = New System.Windows.Forms.NumericUpDown()
        Me.ComboBoxGraficiTitoloAncoraggio = New System.Windows.Forms.ComboBox()
        Me.UpDownGraficiTitoloLarghezzaBordo = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiTitoloStile = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiTitoloStile = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiTitoloAllineamento = New System.Windows.Forms.Label()
        Me.LabelGraficiTitoloOrientamento = New System.Windows.Forms.Label()
        Me.CheckBoxGraficiTitoloVisible = New System.Windows.Forms.CheckBox()
        Me.UpDownGraficiTitoloDimensioneFont = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiTitoloDimensioneFont = New System.Windows.Forms.Label()
        Me.LabelGraficiTitoloForeColor = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiTitoloForeColor = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiTitoloNomeFont = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiTitoloNomeFont = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiTitoloColoreOmbra = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiTitoloLarghezzaBordo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiTitoloColoreBordo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiTitoloColoreBordo = New System.Windows.Forms.Label()
        Me.LabelGraficiTitoloOmbraBordo = New System.Windows.Forms.Label()
        Me.LabelGraficiTitoloMotivoSfondo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiTitoloStileBordo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiTitoloSecondoColoreSfondo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiTitoloSecondoColoreSfondo = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiTitoloMotivoSfondo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiTitoloStileBordo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiTitoloGradienteSfondo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiTitoloGradienteSfondo = New System.Windows.Forms.Label()
        Me.LabelGraficiTitoloPrimoColoreSfondo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiTitoloPrimoColoreSfondo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiTitoloColoreOmbra = New System.Windows.Forms.Label()
        Me.LabelGraficiTitoloAncoraggio = New System.Windows.Forms.Label()
        Me.TabPageGraficiSottotitolo = New System.Windows.Forms.TabPage()
        Me.ComboBoxGraficiSottotitoloOrientamento = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiSottotitoloAllineamento = New System.Windows.Forms.ComboBox()
        Me.UpDownGraficiSottotitoloOmbraBordo = New System.Windows.Forms.NumericUpDown()
        Me.UpDownGraficiSottotitoloLarghezzaBordo = New System.Windows.Forms.NumericUpDown()
        Me.ComboBoxGraficiSottotitoloAncoraggio = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSottotitoloAncoraggio = New System.Windows.Forms.Label()
        Me.LabelGraficiSottotitoloStile = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSottotitoloStile = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSottotitoloAllineamento = New System.Windows.Forms.Label()
        Me.LabelGraficiSottotitoloOrientamento = New System.Windows.Forms.Label()
        Me.CheckBoxGraficiSottotitoloVisible = New System.Windows.Forms.CheckBox()
        Me.UpDownGraficiSottotitoloDimensioneFont = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiSottotitoloDimensioneFont = New System.Windows.Forms.Label()
        Me.LabelGraficiSottotitoloForeColor = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSottotitoloForeColor = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSottotitoloNomeFont = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSottotitoloNomeFont = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiSottotitoloColoreOmbra = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSottotitoloLarghezzaBordo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSottotitoloColoreBordo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSottotitoloColoreBordo = New System.Windows.Forms.Label()
        Me.LabelGraficiSottotitoloOmbraBordo = New System.Windows.Forms.Label()
        Me.LabelGraficiSottotitoloMotivoSfondo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSottotitoloStileBordo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSottotitoloSecondoColoreSfondo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSottotitoloSecondoColoreSfondo = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiSottotitoloMotivoSfondo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSottotitoloStileBordo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSottotitoloGradienteSfondo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSottotitoloGradienteSfondo = New System.Windows.Forms.Label()
        Me.LabelGraficiSottotitoloPrimoColoreSfondo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSottotitoloPrimoColoreSfondo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSottotitoloColoreOmbra = New System.Windows.Forms.Label()
        Me.TabPageGraficiAreaDisegno = New System.Windows.Forms.TabPage()
        Me.ComboBoxGraficiAreaDisegnoGradienteSfondo = New System.Windows.Forms.ComboBox()
        Me.UpDownGraficiAreaDisegnoOmbraBordo = New System.Windows.Forms.NumericUpDown()
        Me.UpDownGraficiAreaDisegnoLarghezzaBordo = New System.Windows.Forms.NumericUpDown()
        Me.UpDownGraficiAreaDisegno3DSpessoreParete = New System.Windows.Forms.NumericUpDown()
        Me.LabelAreaDisegno3DDistanzaPunti = New System.Windows.Forms.Label()
        Me.UpDownGraficiAreaDisegno3DDistanzaPunti = New System.Windows.Forms.NumericUpDown()
        Me.LabelAreaDisegno3DProfonditàPunti = New System.Windows.Forms.Label()
        Me.UpDownGraficiAreaDisegno3DProfonditàPunti = New System.Windows.Forms.NumericUpDown()
        Me.LabelAreaDisegno3DProspettiva = New System.Windows.Forms.Label()
        Me.UpDownGraficiAreaDisegno3DProspettiva = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxAreaDisegno3DAngoliDiRotazioneFissi = New System.Windows.Forms.CheckBox()
        Me.LabelAreaDisegno3DInclinazione = New System.Windows.Forms.Label()
        Me.UpDownGraficiAreaDisegno3DInclinazione = New System.Windows.Forms.NumericUpDown()
        Me.LabelAreaDisegno3DRotazione = New System.Windows.Forms.Label()
        Me.UpDownGraficiAreaDisegno3DRotazione = New System.Windows.Forms.NumericUpDown()
        Me.LabelAreaDisegno3DSpessoreParete = New System.Windows.Forms.Label()
        Me.CheckBoxAreaDisegnoVisualizza3D = New System.Windows.Forms.CheckBox()
        Me.ComboBoxGraficiAreaDisegnoColoreOmbra = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiAreaDisegnoLarghezzaBordo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiAreaDisegnoColoreBordo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiAreaDisegnoColoreBordo = New System.Windows.Forms.Label()
        Me.LabelGraficiAreaDisegnoOmbraBordo = New System.Windows.Forms.Label()
        Me.LabelGraficiAreaDisegnoMotivoSfondo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiAreaDisegnoStileBordo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiAreaDisegnoSecondoColoreSfondo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiAreaDisegnoSecondoColoreSfondo = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiAreaDisegnoMotivoSfondo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiAreaDisegnoStileBordo = New System.Windows.Forms.Label()
        Me.LabelGraficiAreaDisegnoGradienteSfondo = New System.Windows.Forms.Label()
        Me.LabelGraficiAreaDisegnoPrimoColoreSfondo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiAreaDisegnoPrimoColoreSfondo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiAreaDisegnoColoreOmbra = New System.Windows.Forms.Label()
        Me.TabPageGraficiLegenda = New System.Windows.Forms.TabPage()
        Me.ComboBoxGraficiLegendaGradienteSfondo = New System.Windows.Forms.ComboBox()
        Me.UpDownGraficiLegendaOmbraBordo = New System.Windows.Forms.NumericUpDown()
        Me.UpDownGraficiLegendaLarghezzaBordo = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiLegendaAncoraggio = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiLegendaAncoraggio = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiLegendaAllineamento = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiLegendaAllineamento = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiLegendaForeColor = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiLegendaForeColor = New System.Windows.Forms.ComboBox()
        Me.UpDownGraficiLegendaDimensioneFont = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiLegendaDimensioneFont = New System.Windows.Forms.Label()
        Me.LabelGraficiLegendaNomeFont = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiLegendaNomeFont = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiLegendaColoreOmbra = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiLegendaLarghezzaBordo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiLegendaColoreBordo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiLegendaColoreBordo = New System.Windows.Forms.Label()
        Me.LabelGraficiLegendaOmbraBordo = New System.Windows.Forms.Label()
        Me.LabelGraficiLegendaMotivoSfondo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiLegendaStileBordo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiLegendaSecondoColoreSfondo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiLegendaSecondoColoreSfondo = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiLegendaMotivoSfondo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiLegendaStileBordo = New System.Windows.Forms.Label()
        Me.LabelGraficiLegendaGradienteSfondo = New System.Windows.Forms.Label()
        Me.LabelGraficiLegendaPrimoColoreSfondo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiLegendaPrimoColoreSfondo = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiLegendaColoreOmbra = New System.Windows.Forms.Label()
        Me.TabPageGraficiAsseX = New System.Windows.Forms.TabPage()
        Me.UpDownGraficiAsseXFontTitoloDimensione = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiAsseXFontTitoloDimensione = New System.Windows.Forms.Label()
        Me.LabelGraficiAsseXFontTitoloColore = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiAsseXFontTitoloColore = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiAsseXFontTitolo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiAsseXFontTitolo = New System.Windows.Forms.ComboBox()
        Me.CheckBoxGraficiAsseXMostraTitoloAsse = New System.Windows.Forms.CheckBox()
        Me.ComboBoxGraficiAsseXStileGrigliaMinore = New System.Windows.Forms.ComboBox()
        Me.UpDownGraficiAsseXSpessoreGrigliaMinore = New System.Windows.Forms.NumericUpDown()
        Me.ComboBoxGraficiAsseXColoreGrigliaMinore = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiAsseXStileGrigliaMaggiore = New System.Windows.Forms.ComboBox()
        Me.UpDownGraficiAsseXSpessoreGrigliaMaggiore = New System.Windows.Forms.NumericUpDown()
        Me.ComboBoxGraficiAsseXColoreGrigliaMaggiore = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiAsseXStileGrigliaMinore = New System.Windows.Forms.Label()
        Me.LabelGraficiAsseXSpessoreGrigliaMinore = New System.Windows.Forms.Label()
        Me.LabelGraficiAsseXColoreGrigliaMinore = New System.Windows.Forms.Label()
        Me.CheckBoxGraficiAsseXMostraGrigliaMinore = New System.Windows.Forms.CheckBox()
        Me.LabelGraficiAsseXStileGrigliaMaggiore = New System.Windows.Forms.Label()
        Me.LabelGraficiAsseXSpessoreGrigliaMaggiore = New System.Windows.Forms.Label()
        Me.LabelGraficiAsseXColoreGrigliaMaggiore = New System.Windows.Forms.Label()
        Me.CheckBoxGraficiAsseXMostraGrigliaMaggiore = New System.Windows.Forms.CheckBox()
        Me.TabPageGraficiAsseY = New System.Windows.Forms.TabPage()
        Me.UpDownGraficiAsseYFontTitoloDimensione = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiAsseYFontTitoloDimensione = New System.Windows.Forms.Label()
        Me.LabelGraficiAsseYFontTitoloColore = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiAsseYFontTitoloColore = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiAsseYFontTitolo = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiAsseYFontTitolo = New System.Windows.Forms.ComboBox()
        Me.CheckBoxGraficiAsseYMostraTitoloAsse = New System.Windows.Forms.CheckBox()
        Me.ComboBoxGraficiAsseYStileGrigliaMinore = New System.Windows.Forms.ComboBox()
        Me.UpDownGraficiAsseYSpessoreGrigliaMinore = New System.Windows.Forms.NumericUpDown()
        Me.ComboBoxGraficiAsseYColoreGrigliaMinore = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiAsseYStileGrigliaMaggiore = New System.Windows.Forms.ComboBox()
        Me.UpDownGraficiAsseYSpessoreGrigliaMaggiore = New System.Windows.Forms.NumericUpDown()
        Me.ComboBoxGraficiAsseYColoreGrigliaMaggiore = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiAsseYStileGrigliaMinore = New System.Windows.Forms.Label()
        Me.LabelGraficiAsseYSpessoreGrigliaMinore = New System.Windows.Forms.Label()
        Me.LabelGraficiAsseYColoreGrigliaMinore = New System.Windows.Forms.Label()
        Me.CheckBoxGraficiAsseYMostraGrigliaMinore = New System.Windows.Forms.CheckBox()
        Me.LabelGraficiAsseYStileGrigliaMaggiore = New System.Windows.Forms.Label()
        Me.LabelGraficiAsseYSpessoreGrigliaMaggiore = New System.Windows.Forms.Label()
        Me.LabelGraficiAsseYColoreGrigliaMaggiore = New System.Windows.Forms.Label()
        Me.CheckBoxGraficiAsseYMostraGrigliaMaggiore = New System.Windows.Forms.CheckBox()
        Me.TabPageGraficiSerieBacklog = New System.Windows.Forms.TabPage()
        Me.CheckBoxGraficiSerieBacklogMostraValori = New System.Windows.Forms.CheckBox()
        Me.UpDownGraficiSerieBacklogTrasparenzaOmbra = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiSerieBacklogTrasparenzaOmbra = New System.Windows.Forms.Label()
        Me.UpDownGraficiSerieBacklogColoreLineaTrasparenza = New System.Windows.Forms.NumericUpDown()
        Me.UpDownGraficiSerieBacklogOffsetOmbra = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiSerieBacklogOffsetOmbra = New System.Windows.Forms.Label()
        Me.LabelGraficiSerieBacklogColoreOmbra = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSerieBacklogColoreOmbra = New System.Windows.Forms.ComboBox()
        Me.UpDownGraficiSerieBacklogSpessoreLinea = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiSerieBacklogSpessoreLinea = New System.Windows.Forms.Label()
        Me.LabelGraficiSerieBacklogColoreLinea = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSerieBacklogColoreLinea = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSerieBacklogColoreLineaTrasparenza = New System.Windows.Forms.Label()
        Me.TabPageGraficiSerieSLA = New System.Windows.Forms.TabPage()
        Me.CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D = New System.Windows.Forms.CheckBox()
        Me.LabelGraficiSerieSLADescrizioneOmbraTrasparenza = New System.Windows.Forms.Label()
        Me.UpDownGraficiSerieSLAOmbraTrasparenza = New System.Windows.Forms.NumericUpDown()
        Me.CheckBoxAreaDisegno3DRaggruppaValori = New System.Windows.Forms.CheckBox()
        Me.LabelGraficiSerieSLADescrizioneTicketSospesiTrasparenza = New System.Windows.Forms.Label()
        Me.UpDownGraficiSerieSLATicketSospesiTrasparenza = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoTrasparenza = New System.Windows.Forms.Label()
        Me.UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiSerieSLADescrizioneTicketSLAMinimoTrasparenza = New System.Windows.Forms.Label()
        Me.UpDownGraficiSerieSLATicketSLAMinimoTrasparenza = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiSerieSLADescrizioneTicketTuttiTrasparenza = New System.Windows.Forms.Label()
        Me.UpDownGraficiSerieSLATicketTuttiTrasparenza = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza = New System.Windows.Forms.Label()
        Me.UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza = New System.Windows.Forms.NumericUpDown()
        Me.ComboBoxGraficiSerieSLAOmbraColore = New System.Windows.Forms.ComboBox()
        Me.ComboBoxGraficiSerieSLATicketSLAMinimoColore = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSerieSLADescrizioneTicketSLAMinimoColore = New System.Windows.Forms.Label()
        Me.CheckBoxGraficiSerieSLAMostraColonneComeCilindri = New System.Windows.Forms.CheckBox()
        Me.UpDownGraficiSerieSLAOmbraOffset = New System.Windows.Forms.NumericUpDown()
        Me.LabelGraficiSerieSLADescrizioneOmbraColore = New System.Windows.Forms.Label()
        Me.LabelGraficiSerieSLADescrizioneTicketSospesiColore = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSerieSLATicketSospesiColore = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSerieSLADescrizioneTicketElaboratiFuoriTempoColore = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSerieSLATicketElaboratiInTempoColore = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoColore = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSerieSLADescrizioneTicketTuttiColore = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSerieSLATicketTuttiColore = New System.Windows.Forms.ComboBox()
        Me.LabelGraficiSerieSLADescrizioneOmbraOffset = New System.Windows.Forms.Label()
        Me.TabPageGraficiSerieComposizione = New System.Windows.Forms.TabPage()
        Me.TextBoxGraficiSerieComposizioneFormatoValorePercentuale = New System.Windows.Forms.TextBox()
        Me.CheckBoxGraficiSerieComposizioneMostraValori = New System.Windows.Forms.CheckBox()
        Me.LabelGraficiSerieComposizioneFormatoPercentuale = New System.Windows.Forms.Label()
        Me.CheckBoxGraficiSerieComposizioneMostraValoriPercentuali = New System.Windows.Forms.CheckBox()
        Me.CheckBoxGraficiSerieComposizioneEtichetteEsterne = New System.Windows.Forms.CheckBox()
        Me.CheckBoxGraficiSerieComposizioneMostraEtichette = New System.Windows.Forms.CheckBox()
        Me.LabelGraficiSerieComposizioneSchemaColori = New System.Windows.Forms.Label()
        Me.ComboBoxGraficiSerieComposizioneSchemaColori = New System.Windows.Forms.ComboBox()
        Me.GraficoEsempio = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.TabPageAvanzate = New System.Windows.Forms.TabPage()
        Me.GroupBoxAggiornamenti = New System.Windows.Forms.GroupBox()
        Me.CheckBoxEseguiAutomaticUpdatesInAvvio = New System.Windows.Forms.CheckBox()
        Me.GroupBoxFormati = New System.Windows.Forms.GroupBox()
        Me.LabelFormatoIntervalloBreve = New System.Windows.Forms.Label()
        Me.LabelFormatoIntervalloLungo = New System.Windows.Forms.Label()
        Me.TextBoxFormatoIntervalloBreve = New System.Windows.Forms.TextBox()
        Me.TextBoxFormatoIntervalloLungo = New System.Windows.Forms.TextBox()
        Me.ComboBoxSceltaLingua = New System.Windows.Forms.ComboBox()
        Me.LabelFormatoDataOraLunga = New System.Windows.Forms.Label()
        Me.LabelSceltaLingua = New System.Windows.Forms.Label()
        Me.TextBoxFormatoDataBreve = New System.Windows.Forms.TextBox()
        Me.LabelFormatoDataOraBreve = New System.Windows.Forms.Label()
        Me.LabelFormatoDataBreve = New System.Windows.Forms.Label()
        Me.TextBoxFormatoDataOraBreve = New System.Windows.Forms.TextBox()
        Me.TextBoxFormatoDataLunga = New System.Windows.Forms.TextBox()
        Me.TextBoxFormatoDataOraLunga = New System.Windows.Forms.TextBox()
        Me.LabelFormatoDataLunga = New System.Windows.Forms.Label()
        Me.GroupBoxConnessioni = New System.Windows.Forms.GroupBox()
        Me.AlberoConnessioni = New System.Windows.Forms.TreeView()
        Me.ButtonSpostaConnessioneInAlto = New System.Windows.Forms.Button()
        Me.ButtonSpostaConnessioneInBasso = New System.Windows.Forms.Button()
        Me.ButtonSalva = New System.Windows.Forms.Button()
        Me.LabelConnectionTimeOut = New System.Windows.Forms.Label()
        Me.UpDownConnectionTimeOut = New System.Windows.Forms.NumericUpDown()
        Me.TabControlOpzioni.SuspendLayout()
        Me.TabPageOggetti.SuspendLayout()
        Me.GroupBoxPercorsoQueryPersonalizzate.SuspendLayout()
        CType(Me.NumericUpDownNumeroMassimoQueryPersonalizzate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxLimiteCreazioneOggetti.SuspendLayout()
        CType(Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxOrdinamentoNellaStruttura.SuspendLayout()
        Me.TabPageRemoteControl.SuspendLayout()
        CType(Me.PictureBoxIconaStandard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGrafici.SuspendLayout()
        Me.TabControlGrafici.SuspendLayout()
        Me.TabPageGraficiGrafico.SuspendLayout()
        CType(Me.UpDownGraficiGraficoLarghezzaBordo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGraficiTitolo.SuspendLayout()
        CType(Me.UpDownGraficiTitoloOmbraBordo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiTitoloLarghezzaBordo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiTitoloDimensioneFont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGraficiSottotitolo.SuspendLayout()
        CType(Me.UpDownGraficiSottotitoloOmbraBordo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiSottotitoloLarghezzaBordo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiSottotitoloDimensioneFont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGraficiAreaDisegno.SuspendLayout()
        CType(Me.UpDownGraficiAreaDisegnoOmbraBordo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiAreaDisegnoLarghezzaBordo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiAreaDisegno3DSpessoreParete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiAreaDisegno3DDistanzaPunti, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiAreaDisegno3DProfonditàPunti, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiAreaDisegno3DProspettiva, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiAreaDisegno3DInclinazione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiAreaDisegno3DRotazione, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGraficiLegenda.SuspendLayout()
        CType(Me.UpDownGraficiLegendaOmbraBordo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiLegendaLarghezzaBordo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiLegendaDimensioneFont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGraficiAsseX.SuspendLayout()
        CType(Me.UpDownGraficiAsseXFontTitoloDimensione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiAsseXSpessoreGrigliaMinore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiAsseXSpessoreGrigliaMaggiore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGraficiAsseY.SuspendLayout()
        CType(Me.UpDownGraficiAsseYFontTitoloDimensione, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiAsseYSpessoreGrigliaMinore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiAsseYSpessoreGrigliaMaggiore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGraficiSerieBacklog.SuspendLayout()
        CType(Me.UpDownGraficiSerieBacklogTrasparenzaOmbra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiSerieBacklogColoreLineaTrasparenza, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiSerieBacklogOffsetOmbra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiSerieBacklogSpessoreLinea, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGraficiSerieSLA.SuspendLayout()
        CType(Me.UpDownGraficiSerieSLAOmbraTrasparenza, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiSerieSLATicketSospesiTrasparenza, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiSerieSLATicketSLAMinimoTrasparenza, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiSerieSLATicketTuttiTrasparenza, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UpDownGraficiSerieSLAOmbraOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageGraficiSerieComposizione.SuspendLayout()
        CType(Me.GraficoEsempio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageAvanzate.SuspendLayout()
        Me.GroupBoxAggiornamenti.SuspendLayout()
        Me.GroupBoxFormati.SuspendLayout()
        Me.GroupBoxConnessioni.SuspendLayout()
        CType(Me.UpDownConnectionTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageListBottoniGrandi
        '
        Me.ImageListBottoniGrandi.ImageStream = CType(resources.GetObject("ImageListBottoniGrandi.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoniGrandi.TransparentColor = System.Drawing.Color.FromArgb(255, 255, 128)
        Me.ImageListBottoniGrandi.Images.SetKeyName(0, "Elimina")
        '
        'ImageListBottoniPiccoli
        '
        Me.ImageListBottoniPiccoli.ImageStream = CType(resources.GetObject("ImageListBottoniPiccoli.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListBottoniPiccoli.TransparentColor = System.Drawing.Color.FromArgb(128, 0, 64)
        Me.ImageListBottoniPiccoli.Images.SetKeyName(0, "SpostaInAlto.png")
        Me.ImageListBottoniPiccoli.Images.SetKeyName(1, "SpostaInBasso.png")
        Me.ImageListBottoniPiccoli.Images.SetKeyName(2, "SalvaConfigurazione.png")
        '
        'ButtonHelp
        '
        resources.ApplyResources(Me.ButtonHelp, "ButtonHelp")
        Me.ButtonHelp.Name = "ButtonHelp"
        '
        'ButtonAnnulla
        '
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'ButtonImposta
        '
        resources.ApplyResources(Me.ButtonImposta, "ButtonImposta")
        Me.ButtonImposta.Name = "ButtonImposta"
        '
        'TabControlOpzioni
        '
        Me.TabControlOpzioni.Controls.Add(Me.TabPageOggetti)
        Me.TabControlOpzioni.Controls.Add(Me.TabPageRemoteControl)
        Me.TabControlOpzioni.Controls.Add(Me.TabPageGrafici)
        Me.TabControlOpzioni.Controls.Add(Me.TabPageAvanzate)
        resources.ApplyResources(Me.TabControlOpzioni, "TabControlOpzioni")
        Me.TabControlOpzioni.Multiline = True
        Me.TabControlOpzioni.Name = "TabControlOpzioni"
        Me.TabControlOpzioni.SelectedIndex = 0
        Me.TabControlOpzioni.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        '
        'TabPageOggetti
        '
        Me.TabPageOggetti.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageOggetti.Controls.Add(Me.GroupBoxPercorsoQueryPersonalizzate)
        Me.TabPageOggetti.Controls.Add(Me.GroupBoxLimiteCreazioneOggetti)
        Me.TabPageOggetti.Controls.Add(Me.GroupBoxOrdinamentoNellaStruttura)
        resources.ApplyResources(Me.TabPageOggetti, "TabPageOggetti")
        Me.TabPageOggetti.Name = "TabPageOggetti"
        '
        'GroupBoxPercorsoQueryPersonalizzate
        '
        Me.GroupBoxPercorsoQueryPersonalizzate.Controls.Add(Me.ButtonEliminaPercorsoQueryPersonalizzate)
        Me.GroupBoxPercorsoQueryPersonalizzate.Controls.Add(Me.LabelPercorsoQueryPersonalizzate)
        Me.GroupBoxPercorsoQueryPersonalizzate.Controls.Add(Me.NumericUpDownNumeroMassimoQueryPersonalizzate)
        Me.GroupBoxPercorsoQueryPersonalizzate.Controls.Add(Me.LabelNumeroMassimoDiQueryPersonalizzate)
        Me.GroupBoxPercorsoQueryPersonalizzate.Controls.Add(Me.ButtonSfogliaPercorsoQueryPersonalizzate)
        Me.GroupBoxPercorsoQueryPersonalizzate.Controls.Add(Me.TextBoxPercorsoQueryPersonalizzate)
        resources.ApplyResources(Me.GroupBoxPercorsoQueryPersonalizzate, "GroupBoxPercorsoQueryPersonalizzate")
        Me.GroupBoxPercorsoQueryPersonalizzate.Name = "GroupBoxPercorsoQueryPersonalizzate"
        Me.GroupBoxPercorsoQueryPersonalizzate.TabStop = False
        '
        'ButtonEliminaPercorsoQueryPersonalizzate
        '
        Me.ButtonEliminaPercorsoQueryPersonalizzate.Image = My.Resources.ICONA_ELIMINA
        resources.ApplyResources(Me.ButtonEliminaPercorsoQueryPersonalizzate, "ButtonEliminaPercorsoQueryPersonalizzate")
        Me.ButtonEliminaPercorsoQueryPersonalizzate.Name = "ButtonEliminaPercorsoQueryPersonalizzate"
        Me.ButtonEliminaPercorsoQueryPersonalizzate.UseVisualStyleBackColor = True
        '
        'LabelPercorsoQueryPersonalizzate
        '
        Me.LabelPercorsoQueryPersonalizzate.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelPercorsoQueryPersonalizzate, "LabelPercorsoQueryPersonalizzate")
        Me.LabelPercorsoQueryPersonalizzate.Name = "LabelPercorsoQueryPersonalizzate"
        '
        'NumericUpDownNumeroMassimoQueryPersonalizzate
        '
        resources.ApplyResources(Me.NumericUpDownNumeroMassimoQueryPersonalizzate, "NumericUpDownNumeroMassimoQueryPersonalizzate")
        Me.NumericUpDownNumeroMassimoQueryPersonalizzate.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumericUpDownNumeroMassimoQueryPersonalizzate.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDownNumeroMassimoQueryPersonalizzate.Name = "NumericUpDownNumeroMassimoQueryPersonalizzate"
        Me.NumericUpDownNumeroMassimoQueryPersonalizzate.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'LabelNumeroMassimoDiQueryPersonalizzate
        '
        Me.LabelNumeroMassimoDiQueryPersonalizzate.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelNumeroMassimoDiQueryPersonalizzate, "LabelNumeroMassimoDiQueryPersonalizzate")
        Me.LabelNumeroMassimoDiQueryPersonalizzate.Name = "LabelNumeroMassimoDiQueryPersonalizzate"
        '
        'ButtonSfogliaPercorsoQueryPersonalizzate
        '
        resources.ApplyResources(Me.ButtonSfogliaPercorsoQueryPersonalizzate, "ButtonSfogliaPercorsoQueryPersonalizzate")
        Me.ButtonSfogliaPercorsoQueryPersonalizzate.Name = "ButtonSfogliaPercorsoQueryPersonalizzate"
        Me.ButtonSfogliaPercorsoQueryPersonalizzate.UseVisualStyleBackColor = True
        '
        'TextBoxPercorsoQueryPersonalizzate
        '
        resources.ApplyResources(Me.TextBoxPercorsoQueryPersonalizzate, "TextBoxPercorsoQueryPersonalizzate")
        Me.TextBoxPercorsoQueryPersonalizzate.Name = "TextBoxPercorsoQueryPersonalizzate"
        Me.TextBoxPercorsoQueryPersonalizzate.ReadOnly = True
        '
        'GroupBoxLimiteCreazioneOggetti
        '
        Me.GroupBoxLimiteCreazioneOggetti.Controls.Add(Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente)
        Me.GroupBoxLimiteCreazioneOggetti.Controls.Add(Me.LabelNumeroMassimoOggettiCreabiliContemporaneamente)
        resources.ApplyResources(Me.GroupBoxLimiteCreazioneOggetti, "GroupBoxLimiteCreazioneOggetti")
        Me.GroupBoxLimiteCreazioneOggetti.Name = "GroupBoxLimiteCreazioneOggetti"
        Me.GroupBoxLimiteCreazioneOggetti.TabStop = False
        '
        'UpDownNumeroMassimoOggettiCreabiliContemporaneamente
        '
        resources.ApplyResources(Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente, "UpDownNumeroMassimoOggettiCreabiliContemporaneamente")
        Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente.Name = "UpDownNumeroMassimoOggettiCreabiliContemporaneamente"
        Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'LabelNumeroMassimoOggettiCreabiliContemporaneamente
        '
        Me.LabelNumeroMassimoOggettiCreabiliContemporaneamente.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelNumeroMassimoOggettiCreabiliContemporaneamente, "LabelNumeroMassimoOggettiCreabiliContemporaneamente")
        Me.LabelNumeroMassimoOggettiCreabiliContemporaneamente.Name = "LabelNumeroMassimoOggettiCreabiliContemporaneamente"
        '
        'GroupBoxOrdinamentoNellaStruttura
        '
        Me.GroupBoxOrdinamentoNellaStruttura.Controls.Add(Me.RadioButtonOrdinaTipoProduttoreModello)
        Me.GroupBoxOrdinamentoNellaStruttura.Controls.Add(Me.RadioButtonOrdinaNomeNetBIOS)
        resources.ApplyResources(Me.GroupBoxOrdinamentoNellaStruttura, "GroupBoxOrdinamentoNellaStruttura")
        Me.GroupBoxOrdinamentoNellaStruttura.Name = "GroupBoxOrdinamentoNellaStruttura"
        Me.GroupBoxOrdinamentoNellaStruttura.TabStop = False
        '
        'RadioButtonOrdinaTipoProduttoreModello
        '
        resources.ApplyResources(Me.RadioButtonOrdinaTipoProduttoreModello, "RadioButtonOrdinaTipoProduttoreModello")
        Me.RadioButtonOrdinaTipoProduttoreModello.Checked = True
        Me.RadioButtonOrdinaTipoProduttoreModello.Name = "RadioButtonOrdinaTipoProduttoreModello"
        Me.RadioButtonOrdinaTipoProduttoreModello.TabStop = True
        Me.RadioButtonOrdinaTipoProduttoreModello.UseVisualStyleBackColor = True
        '
        'RadioButtonOrdinaNomeNetBIOS
        '
        resources.ApplyResources(Me.RadioButtonOrdinaNomeNetBIOS, "RadioButtonOrdinaNomeNetBIOS")
        Me.RadioButtonOrdinaNomeNetBIOS.Name = "RadioButtonOrdinaNomeNetBIOS"
        Me.RadioButtonOrdinaNomeNetBIOS.UseVisualStyleBackColor = True
        '
        'TabPageRemoteControl
        '
        Me.TabPageRemoteControl.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl15)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl14)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl13)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl15)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl14)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl13)
        Me.TabPageRemoteControl.Controls.Add(Me.PictureBoxIconaStandard)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl6)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl6)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl5)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl5)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl4)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl4)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl3)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl3)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl2)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl2)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl1)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl1)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl12)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl12)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl11)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl11)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl10)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl10)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl9)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl9)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl8)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl8)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonEliminaRemoteControl7)
        Me.TabPageRemoteControl.Controls.Add(Me.ButtonRemoteControl7)
        resources.ApplyResources(Me.TabPageRemoteControl, "TabPageRemoteControl")
        Me.TabPageRemoteControl.Name = "TabPageRemoteControl"
        '
        'ButtonEliminaRemoteControl15
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl15, "ButtonEliminaRemoteControl15")
        Me.ButtonEliminaRemoteControl15.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl15.Name = "ButtonEliminaRemoteControl15"
        Me.ButtonEliminaRemoteControl15.UseVisualStyleBackColor = True
        '
        'ButtonEliminaRemoteControl14
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl14, "ButtonEliminaRemoteControl14")
        Me.ButtonEliminaRemoteControl14.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl14.Name = "ButtonEliminaRemoteControl14"
        Me.ButtonEliminaRemoteControl14.UseVisualStyleBackColor = True
        '
        'ButtonEliminaRemoteControl13
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl13, "ButtonEliminaRemoteControl13")
        Me.ButtonEliminaRemoteControl13.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl13.Name = "ButtonEliminaRemoteControl13"
        Me.ButtonEliminaRemoteControl13.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl15
        '
        resources.ApplyResources(Me.ButtonRemoteControl15, "ButtonRemoteControl15")
        Me.ButtonRemoteControl15.Name = "ButtonRemoteControl15"
        Me.ButtonRemoteControl15.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl14
        '
        resources.ApplyResources(Me.ButtonRemoteControl14, "ButtonRemoteControl14")
        Me.ButtonRemoteControl14.Name = "ButtonRemoteControl14"
        Me.ButtonRemoteControl14.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl13
        '
        resources.ApplyResources(Me.ButtonRemoteControl13, "ButtonRemoteControl13")
        Me.ButtonRemoteControl13.Name = "ButtonRemoteControl13"
        Me.ButtonRemoteControl13.UseVisualStyleBackColor = True
        '
        'PictureBoxIconaStandard
        '
        resources.ApplyResources(Me.PictureBoxIconaStandard, "PictureBoxIconaStandard")
        Me.PictureBoxIconaStandard.Name = "PictureBoxIconaStandard"
        Me.PictureBoxIconaStandard.TabStop = False
        '
        'ButtonEliminaRemoteControl6
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl6, "ButtonEliminaRemoteControl6")
        Me.ButtonEliminaRemoteControl6.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl6.Name = "ButtonEliminaRemoteControl6"
        Me.ButtonEliminaRemoteControl6.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl6
        '
        resources.ApplyResources(Me.ButtonRemoteControl6, "ButtonRemoteControl6")
        Me.ButtonRemoteControl6.Name = "ButtonRemoteControl6"
        Me.ButtonRemoteControl6.UseVisualStyleBackColor = True
        '
        'ButtonEliminaRemoteControl5
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl5, "ButtonEliminaRemoteControl5")
        Me.ButtonEliminaRemoteControl5.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl5.Name = "ButtonEliminaRemoteControl5"
        Me.ButtonEliminaRemoteControl5.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl5
        '
        resources.ApplyResources(Me.ButtonRemoteControl5, "ButtonRemoteControl5")
        Me.ButtonRemoteControl5.Name = "ButtonRemoteControl5"
        Me.ButtonRemoteControl5.UseVisualStyleBackColor = True
        '
        'ButtonEliminaRemoteControl4
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl4, "ButtonEliminaRemoteControl4")
        Me.ButtonEliminaRemoteControl4.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl4.Name = "ButtonEliminaRemoteControl4"
        Me.ButtonEliminaRemoteControl4.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl4
        '
        resources.ApplyResources(Me.ButtonRemoteControl4, "ButtonRemoteControl4")
        Me.ButtonRemoteControl4.Name = "ButtonRemoteControl4"
        Me.ButtonRemoteControl4.UseVisualStyleBackColor = True
        '
        'ButtonEliminaRemoteControl3
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl3, "ButtonEliminaRemoteControl3")
        Me.ButtonEliminaRemoteControl3.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl3.Name = "ButtonEliminaRemoteControl3"
        Me.ButtonEliminaRemoteControl3.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl3
        '
        resources.ApplyResources(Me.ButtonRemoteControl3, "ButtonRemoteControl3")
        Me.ButtonRemoteControl3.Name = "ButtonRemoteControl3"
        Me.ButtonRemoteControl3.UseVisualStyleBackColor = True
        '
        'ButtonEliminaRemoteControl2
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl2, "ButtonEliminaRemoteControl2")
        Me.ButtonEliminaRemoteControl2.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl2.Name = "ButtonEliminaRemoteControl2"
        Me.ButtonEliminaRemoteControl2.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl2
        '
        resources.ApplyResources(Me.ButtonRemoteControl2, "ButtonRemoteControl2")
        Me.ButtonRemoteControl2.Name = "ButtonRemoteControl2"
        Me.ButtonRemoteControl2.UseVisualStyleBackColor = True
        '
        'ButtonEliminaRemoteControl1
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl1, "ButtonEliminaRemoteControl1")
        Me.ButtonEliminaRemoteControl1.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl1.Name = "ButtonEliminaRemoteControl1"
        Me.ButtonEliminaRemoteControl1.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl1
        '
        resources.ApplyResources(Me.ButtonRemoteControl1, "ButtonRemoteControl1")
        Me.ButtonRemoteControl1.Name = "ButtonRemoteControl1"
        Me.ButtonRemoteControl1.UseVisualStyleBackColor = True
        '
        'ButtonEliminaRemoteControl12
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl12, "ButtonEliminaRemoteControl12")
        Me.ButtonEliminaRemoteControl12.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl12.Name = "ButtonEliminaRemoteControl12"
        Me.ButtonEliminaRemoteControl12.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl12
        '
        resources.ApplyResources(Me.ButtonRemoteControl12, "ButtonRemoteControl12")
        Me.ButtonRemoteControl12.Name = "ButtonRemoteControl12"
        Me.ButtonRemoteControl12.UseVisualStyleBackColor = True
        '
        'ButtonEliminaRemoteControl11
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl11, "ButtonEliminaRemoteControl11")
        Me.ButtonEliminaRemoteControl11.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl11.Name = "ButtonEliminaRemoteControl11"
        Me.ButtonEliminaRemoteControl11.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl11
        '
        resources.ApplyResources(Me.ButtonRemoteControl11, "ButtonRemoteControl11")
        Me.ButtonRemoteControl11.Name = "ButtonRemoteControl11"
        Me.ButtonRemoteControl11.UseVisualStyleBackColor = True
        '
        'ButtonEliminaRemoteControl10
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl10, "ButtonEliminaRemoteControl10")
        Me.ButtonEliminaRemoteControl10.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl10.Name = "ButtonEliminaRemoteControl10"
        Me.ButtonEliminaRemoteControl10.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl10
        '
        resources.ApplyResources(Me.ButtonRemoteControl10, "ButtonRemoteControl10")
        Me.ButtonRemoteControl10.Name = "ButtonRemoteControl10"
        Me.ButtonRemoteControl10.UseVisualStyleBackColor = True
        '
        'ButtonEliminaRemoteControl9
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl9, "ButtonEliminaRemoteControl9")
        Me.ButtonEliminaRemoteControl9.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl9.Name = "ButtonEliminaRemoteControl9"
        Me.ButtonEliminaRemoteControl9.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl9
        '
        resources.ApplyResources(Me.ButtonRemoteControl9, "ButtonRemoteControl9")
        Me.ButtonRemoteControl9.Name = "ButtonRemoteControl9"
        Me.ButtonRemoteControl9.UseVisualStyleBackColor = True
        '
        'ButtonEliminaRemoteControl8
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl8, "ButtonEliminaRemoteControl8")
        Me.ButtonEliminaRemoteControl8.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl8.Name = "ButtonEliminaRemoteControl8"
        Me.ButtonEliminaRemoteControl8.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl8
        '
        resources.ApplyResources(Me.ButtonRemoteControl8, "ButtonRemoteControl8")
        Me.ButtonRemoteControl8.Name = "ButtonRemoteControl8"
        Me.ButtonRemoteControl8.UseVisualStyleBackColor = True
        '
        'ButtonEliminaRemoteControl7
        '
        resources.ApplyResources(Me.ButtonEliminaRemoteControl7, "ButtonEliminaRemoteControl7")
        Me.ButtonEliminaRemoteControl7.ImageList = Me.ImageListBottoniGrandi
        Me.ButtonEliminaRemoteControl7.Name = "ButtonEliminaRemoteControl7"
        Me.ButtonEliminaRemoteControl7.UseVisualStyleBackColor = True
        '
        'ButtonRemoteControl7
        '
        resources.ApplyResources(Me.ButtonRemoteControl7, "ButtonRemoteControl7")
        Me.ButtonRemoteControl7.Name = "ButtonRemoteControl7"
        Me.ButtonRemoteControl7.UseVisualStyleBackColor = True
        '
        'TabPageGrafici
        '
        Me.TabPageGrafici.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGrafici.Controls.Add(Me.RadioButtonMostraGraficoComeTorta)
        Me.TabPageGrafici.Controls.Add(Me.RadioButtonMostraGraficoComeBarre)
        Me.TabPageGrafici.Controls.Add(Me.LabelMostraGraficoCome)
        Me.TabPageGrafici.Controls.Add(Me.RadioButtonMostraGraficoComeLinea)
        Me.TabPageGrafici.Controls.Add(Me.TabControlGrafici)
        Me.TabPageGrafici.Controls.Add(Me.GraficoEsempio)
        resources.ApplyResources(Me.TabPageGrafici, "TabPageGrafici")
        Me.TabPageGrafici.Name = "TabPageGrafici"
        '
        'RadioButtonMostraGraficoComeTorta
        '
        resources.ApplyResources(Me.RadioButtonMostraGraficoComeTorta, "RadioButtonMostraGraficoComeTorta")
        Me.RadioButtonMostraGraficoComeTorta.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.RadioButtonMostraGraficoComeTorta.Name = "RadioButtonMostraGraficoComeTorta"
        Me.RadioButtonMostraGraficoComeTorta.UseVisualStyleBackColor = False
        '
        'RadioButtonMostraGraficoComeBarre
        '
        resources.ApplyResources(Me.RadioButtonMostraGraficoComeBarre, "RadioButtonMostraGraficoComeBarre")
        Me.RadioButtonMostraGraficoComeBarre.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.RadioButtonMostraGraficoComeBarre.Name = "RadioButtonMostraGraficoComeBarre"
        Me.RadioButtonMostraGraficoComeBarre.UseVisualStyleBackColor = False
        '
        'LabelMostraGraficoCome
        '
        Me.LabelMostraGraficoCome.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelMostraGraficoCome, "LabelMostraGraficoCome")
        Me.LabelMostraGraficoCome.Name = "LabelMostraGraficoCome"
        '
        'RadioButtonMostraGraficoComeLinea
        '
        resources.ApplyResources(Me.RadioButtonMostraGraficoComeLinea, "RadioButtonMostraGraficoComeLinea")
        Me.RadioButtonMostraGraficoComeLinea.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.RadioButtonMostraGraficoComeLinea.Checked = True
        Me.RadioButtonMostraGraficoComeLinea.Name = "RadioButtonMostraGraficoComeLinea"
        Me.RadioButtonMostraGraficoComeLinea.TabStop = True
        Me.RadioButtonMostraGraficoComeLinea.UseVisualStyleBackColor = False
        '
        'TabControlGrafici
        '
        Me.TabControlGrafici.Controls.Add(Me.TabPageGraficiGrafico)
        Me.TabControlGrafici.Controls.Add(Me.TabPageGraficiTitolo)
        Me.TabControlGrafici.Controls.Add(Me.TabPageGraficiSottotitolo)
        Me.TabControlGrafici.Controls.Add(Me.TabPageGraficiAreaDisegno)
        Me.TabControlGrafici.Controls.Add(Me.TabPageGraficiLegenda)
        Me.TabControlGrafici.Controls.Add(Me.TabPageGraficiAsseX)
        Me.TabControlGrafici.Controls.Add(Me.TabPageGraficiAsseY)
        Me.TabControlGrafici.Controls.Add(Me.TabPageGraficiSerieBacklog)
        Me.TabControlGrafici.Controls.Add(Me.TabPageGraficiSerieSLA)
        Me.TabControlGrafici.Controls.Add(Me.TabPageGraficiSerieComposizione)
        resources.ApplyResources(Me.TabControlGrafici, "TabControlGrafici")
        Me.TabControlGrafici.Multiline = True
        Me.TabControlGrafici.Name = "TabControlGrafici"
        Me.TabControlGrafici.SelectedIndex = 0
        Me.TabControlGrafici.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        '
        'TabPageGraficiGrafico
        '
        Me.TabPageGraficiGrafico.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGraficiGrafico.Controls.Add(Me.ComboBoxGraficiGraficoTipoBordo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.UpDownGraficiGraficoLarghezzaBordo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.LabelGraficiGraficoQualitàAntiAliasingTesto)
        Me.TabPageGraficiGrafico.Controls.Add(Me.ComboBoxGraficiGraficoQualitàAntiAliasingTesto)
        Me.TabPageGraficiGrafico.Controls.Add(Me.ComboBoxGraficiGraficoAntiAliasing)
        Me.TabPageGraficiGrafico.Controls.Add(Me.LabelGraficiGraficoAntiAliasing)
        Me.TabPageGraficiGrafico.Controls.Add(Me.LabelGraficiGraficoMotivoSfondo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.LabelGraficiGraficoSecondoColoreSfondo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.ComboBoxGraficiGraficoSecondoColoreSfondo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.ComboBoxGraficiGraficoMotivoSfondo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.ComboBoxGraficiGraficoGradienteSfondo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.LabelGraficiGraficoGradienteSfondo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.LabelGraficiGraficoPrimoColoreSfondo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.ComboBoxGraficiGraficoPrimoColoreSfondo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.LabelGraficiGraficoLarghezzaBordo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.ComboBoxGraficiGraficoStileBordo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.LabelGraficiGraficoStileBordo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.LabelGraficiGraficoTipoBordo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.LabelGraficiGraficoColoreBordo)
        Me.TabPageGraficiGrafico.Controls.Add(Me.ComboBoxGraficiGraficoColoreBordo)
        resources.ApplyResources(Me.TabPageGraficiGrafico, "TabPageGraficiGrafico")
        Me.TabPageGraficiGrafico.Name = "TabPageGraficiGrafico"
        '
        'ComboBoxGraficiGraficoTipoBordo
        '
        Me.ComboBoxGraficiGraficoTipoBordo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiGraficoTipoBordo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiGraficoTipoBordo, "ComboBoxGraficiGraficoTipoBordo")
        Me.ComboBoxGraficiGraficoTipoBordo.Name = "ComboBoxGraficiGraficoTipoBordo"
        '
        'UpDownGraficiGraficoLarghezzaBordo
        '
        resources.ApplyResources(Me.UpDownGraficiGraficoLarghezzaBordo, "UpDownGraficiGraficoLarghezzaBordo")
        Me.UpDownGraficiGraficoLarghezzaBordo.Name = "UpDownGraficiGraficoLarghezzaBordo"
        '
        'LabelGraficiGraficoQualitàAntiAliasingTesto
        '
        Me.LabelGraficiGraficoQualitàAntiAliasingTesto.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiGraficoQualitàAntiAliasingTesto, "LabelGraficiGraficoQualitàAntiAliasingTesto")
        Me.LabelGraficiGraficoQualitàAntiAliasingTesto.Name = "LabelGraficiGraficoQualitàAntiAliasingTesto"
        '
        'ComboBoxGraficiGraficoQualitàAntiAliasingTesto
        '
        Me.ComboBoxGraficiGraficoQualitàAntiAliasingTesto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiGraficoQualitàAntiAliasingTesto.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiGraficoQualitàAntiAliasingTesto, "ComboBoxGraficiGraficoQualitàAntiAliasingTesto")
        Me.ComboBoxGraficiGraficoQualitàAntiAliasingTesto.Name = "ComboBoxGraficiGraficoQualitàAntiAliasingTesto"
        '
        'ComboBoxGraficiGraficoAntiAliasing
        '
        Me.ComboBoxGraficiGraficoAntiAliasing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiGraficoAntiAliasing.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiGraficoAntiAliasing, "ComboBoxGraficiGraficoAntiAliasing")
        Me.ComboBoxGraficiGraficoAntiAliasing.Name = "ComboBoxGraficiGraficoAntiAliasing"
        '
        'LabelGraficiGraficoAntiAliasing
        '
        Me.LabelGraficiGraficoAntiAliasing.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiGraficoAntiAliasing, "LabelGraficiGraficoAntiAliasing")
        Me.LabelGraficiGraficoAntiAliasing.Name = "LabelGraficiGraficoAntiAliasing"
        '
        'LabelGraficiGraficoMotivoSfondo
        '
        Me.LabelGraficiGraficoMotivoSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiGraficoMotivoSfondo, "LabelGraficiGraficoMotivoSfondo")
        Me.LabelGraficiGraficoMotivoSfondo.Name = "LabelGraficiGraficoMotivoSfondo"
        '
        'LabelGraficiGraficoSecondoColoreSfondo
        '
        Me.LabelGraficiGraficoSecondoColoreSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiGraficoSecondoColoreSfondo, "LabelGraficiGraficoSecondoColoreSfondo")
        Me.LabelGraficiGraficoSecondoColoreSfondo.Name = "LabelGraficiGraficoSecondoColoreSfondo"
        '
        'ComboBoxGraficiGraficoSecondoColoreSfondo
        '
        Me.ComboBoxGraficiGraficoSecondoColoreSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiGraficoSecondoColoreSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiGraficoSecondoColoreSfondo, "ComboBoxGraficiGraficoSecondoColoreSfondo")
        Me.ComboBoxGraficiGraficoSecondoColoreSfondo.Name = "ComboBoxGraficiGraficoSecondoColoreSfondo"
        '
        'ComboBoxGraficiGraficoMotivoSfondo
        '
        Me.ComboBoxGraficiGraficoMotivoSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiGraficoMotivoSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiGraficoMotivoSfondo, "ComboBoxGraficiGraficoMotivoSfondo")
        Me.ComboBoxGraficiGraficoMotivoSfondo.Name = "ComboBoxGraficiGraficoMotivoSfondo"
        '
        'ComboBoxGraficiGraficoGradienteSfondo
        '
        Me.ComboBoxGraficiGraficoGradienteSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiGraficoGradienteSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiGraficoGradienteSfondo, "ComboBoxGraficiGraficoGradienteSfondo")
        Me.ComboBoxGraficiGraficoGradienteSfondo.Name = "ComboBoxGraficiGraficoGradienteSfondo"
        '
        'LabelGraficiGraficoGradienteSfondo
        '
        Me.LabelGraficiGraficoGradienteSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiGraficoGradienteSfondo, "LabelGraficiGraficoGradienteSfondo")
        Me.LabelGraficiGraficoGradienteSfondo.Name = "LabelGraficiGraficoGradienteSfondo"
        '
        'LabelGraficiGraficoPrimoColoreSfondo
        '
        Me.LabelGraficiGraficoPrimoColoreSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiGraficoPrimoColoreSfondo, "LabelGraficiGraficoPrimoColoreSfondo")
        Me.LabelGraficiGraficoPrimoColoreSfondo.Name = "LabelGraficiGraficoPrimoColoreSfondo"
        '
        'ComboBoxGraficiGraficoPrimoColoreSfondo
        '
        Me.ComboBoxGraficiGraficoPrimoColoreSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiGraficoPrimoColoreSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiGraficoPrimoColoreSfondo, "ComboBoxGraficiGraficoPrimoColoreSfondo")
        Me.ComboBoxGraficiGraficoPrimoColoreSfondo.Name = "ComboBoxGraficiGraficoPrimoColoreSfondo"
        '
        'LabelGraficiGraficoLarghezzaBordo
        '
        Me.LabelGraficiGraficoLarghezzaBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiGraficoLarghezzaBordo, "LabelGraficiGraficoLarghezzaBordo")
        Me.LabelGraficiGraficoLarghezzaBordo.Name = "LabelGraficiGraficoLarghezzaBordo"
        '
        'ComboBoxGraficiGraficoStileBordo
        '
        Me.ComboBoxGraficiGraficoStileBordo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiGraficoStileBordo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiGraficoStileBordo, "ComboBoxGraficiGraficoStileBordo")
        Me.ComboBoxGraficiGraficoStileBordo.Name = "ComboBoxGraficiGraficoStileBordo"
        '
        'LabelGraficiGraficoStileBordo
        '
        Me.LabelGraficiGraficoStileBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiGraficoStileBordo, "LabelGraficiGraficoStileBordo")
        Me.LabelGraficiGraficoStileBordo.Name = "LabelGraficiGraficoStileBordo"
        '
        'LabelGraficiGraficoTipoBordo
        '
        Me.LabelGraficiGraficoTipoBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiGraficoTipoBordo, "LabelGraficiGraficoTipoBordo")
        Me.LabelGraficiGraficoTipoBordo.Name = "LabelGraficiGraficoTipoBordo"
        '
        'LabelGraficiGraficoColoreBordo
        '
        Me.LabelGraficiGraficoColoreBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiGraficoColoreBordo, "LabelGraficiGraficoColoreBordo")
        Me.LabelGraficiGraficoColoreBordo.Name = "LabelGraficiGraficoColoreBordo"
        '
        'ComboBoxGraficiGraficoColoreBordo
        '
        Me.ComboBoxGraficiGraficoColoreBordo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiGraficoColoreBordo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiGraficoColoreBordo, "ComboBoxGraficiGraficoColoreBordo")
        Me.ComboBoxGraficiGraficoColoreBordo.Name = "ComboBoxGraficiGraficoColoreBordo"
        '
        'TabPageGraficiTitolo
        '
        Me.TabPageGraficiTitolo.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGraficiTitolo.Controls.Add(Me.ComboBoxGraficiTitoloAllineamento)
        Me.TabPageGraficiTitolo.Controls.Add(Me.ComboBoxGraficiTitoloOrientamento)
        Me.TabPageGraficiTitolo.Controls.Add(Me.UpDownGraficiTitoloOmbraBordo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.ComboBoxGraficiTitoloAncoraggio)
        Me.TabPageGraficiTitolo.Controls.Add(Me.UpDownGraficiTitoloLarghezzaBordo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloStile)
        Me.TabPageGraficiTitolo.Controls.Add(Me.ComboBoxGraficiTitoloStile)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloAllineamento)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloOrientamento)
        Me.TabPageGraficiTitolo.Controls.Add(Me.CheckBoxGraficiTitoloVisible)
        Me.TabPageGraficiTitolo.Controls.Add(Me.UpDownGraficiTitoloDimensioneFont)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloDimensioneFont)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloForeColor)
        Me.TabPageGraficiTitolo.Controls.Add(Me.ComboBoxGraficiTitoloForeColor)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloNomeFont)
        Me.TabPageGraficiTitolo.Controls.Add(Me.ComboBoxGraficiTitoloNomeFont)
        Me.TabPageGraficiTitolo.Controls.Add(Me.ComboBoxGraficiTitoloColoreOmbra)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloLarghezzaBordo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.ComboBoxGraficiTitoloColoreBordo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloColoreBordo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloOmbraBordo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloMotivoSfondo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.ComboBoxGraficiTitoloStileBordo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloSecondoColoreSfondo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.ComboBoxGraficiTitoloSecondoColoreSfondo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.ComboBoxGraficiTitoloMotivoSfondo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloStileBordo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.ComboBoxGraficiTitoloGradienteSfondo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloGradienteSfondo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloPrimoColoreSfondo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.ComboBoxGraficiTitoloPrimoColoreSfondo)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloColoreOmbra)
        Me.TabPageGraficiTitolo.Controls.Add(Me.LabelGraficiTitoloAncoraggio)
        resources.ApplyResources(Me.TabPageGraficiTitolo, "TabPageGraficiTitolo")
        Me.TabPageGraficiTitolo.Name = "TabPageGraficiTitolo"
        '
        'ComboBoxGraficiTitoloAllineamento
        '
        Me.ComboBoxGraficiTitoloAllineamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiTitoloAllineamento.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiTitoloAllineamento, "ComboBoxGraficiTitoloAllineamento")
        Me.ComboBoxGraficiTitoloAllineamento.Name = "ComboBoxGraficiTitoloAllineamento"
        '
        'ComboBoxGraficiTitoloOrientamento
        '
        Me.ComboBoxGraficiTitoloOrientamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiTitoloOrientamento.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiTitoloOrientamento, "ComboBoxGraficiTitoloOrientamento")
        Me.ComboBoxGraficiTitoloOrientamento.Name = "ComboBoxGraficiTitoloOrientamento"
        '
        'UpDownGraficiTitoloOmbraBordo
        '
        resources.ApplyResources(Me.UpDownGraficiTitoloOmbraBordo, "UpDownGraficiTitoloOmbraBordo")
        Me.UpDownGraficiTitoloOmbraBordo.Name = "UpDownGraficiTitoloOmbraBordo"
        '
        'ComboBoxGraficiTitoloAncoraggio
        '
        Me.ComboBoxGraficiTitoloAncoraggio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiTitoloAncoraggio.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiTitoloAncoraggio, "ComboBoxGraficiTitoloAncoraggio")
        Me.ComboBoxGraficiTitoloAncoraggio.Name = "ComboBoxGraficiTitoloAncoraggio"
        '
        'UpDownGraficiTitoloLarghezzaBordo
        '
        resources.ApplyResources(Me.UpDownGraficiTitoloLarghezzaBordo, "UpDownGraficiTitoloLarghezzaBordo")
        Me.UpDownGraficiTitoloLarghezzaBordo.Name = "UpDownGraficiTitoloLarghezzaBordo"
        '
        'LabelGraficiTitoloStile
        '
        Me.LabelGraficiTitoloStile.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloStile, "LabelGraficiTitoloStile")
        Me.LabelGraficiTitoloStile.Name = "LabelGraficiTitoloStile"
        '
        'ComboBoxGraficiTitoloStile
        '
        Me.ComboBoxGraficiTitoloStile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiTitoloStile.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiTitoloStile, "ComboBoxGraficiTitoloStile")
        Me.ComboBoxGraficiTitoloStile.Name = "ComboBoxGraficiTitoloStile"
        '
        'LabelGraficiTitoloAllineamento
        '
        Me.LabelGraficiTitoloAllineamento.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloAllineamento, "LabelGraficiTitoloAllineamento")
        Me.LabelGraficiTitoloAllineamento.Name = "LabelGraficiTitoloAllineamento"
        '
        'LabelGraficiTitoloOrientamento
        '
        Me.LabelGraficiTitoloOrientamento.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloOrientamento, "LabelGraficiTitoloOrientamento")
        Me.LabelGraficiTitoloOrientamento.Name = "LabelGraficiTitoloOrientamento"
        '
        'CheckBoxGraficiTitoloVisible
        '
        resources.ApplyResources(Me.CheckBoxGraficiTitoloVisible, "CheckBoxGraficiTitoloVisible")
        Me.CheckBoxGraficiTitoloVisible.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxGraficiTitoloVisible.Name = "CheckBoxGraficiTitoloVisible"
        Me.CheckBoxGraficiTitoloVisible.UseVisualStyleBackColor = False
        '
        'UpDownGraficiTitoloDimensioneFont
        '
        resources.ApplyResources(Me.UpDownGraficiTitoloDimensioneFont, "UpDownGraficiTitoloDimensioneFont")
        Me.UpDownGraficiTitoloDimensioneFont.Name = "UpDownGraficiTitoloDimensioneFont"
        '
        'LabelGraficiTitoloDimensioneFont
        '
        Me.LabelGraficiTitoloDimensioneFont.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloDimensioneFont, "LabelGraficiTitoloDimensioneFont")
        Me.LabelGraficiTitoloDimensioneFont.Name = "LabelGraficiTitoloDimensioneFont"
        '
        'LabelGraficiTitoloForeColor
        '
        Me.LabelGraficiTitoloForeColor.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloForeColor, "LabelGraficiTitoloForeColor")
        Me.LabelGraficiTitoloForeColor.Name = "LabelGraficiTitoloForeColor"
        '
        'ComboBoxGraficiTitoloForeColor
        '
        Me.ComboBoxGraficiTitoloForeColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiTitoloForeColor.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiTitoloForeColor, "ComboBoxGraficiTitoloForeColor")
        Me.ComboBoxGraficiTitoloForeColor.Name = "ComboBoxGraficiTitoloForeColor"
        '
        'LabelGraficiTitoloNomeFont
        '
        Me.LabelGraficiTitoloNomeFont.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloNomeFont, "LabelGraficiTitoloNomeFont")
        Me.LabelGraficiTitoloNomeFont.Name = "LabelGraficiTitoloNomeFont"
        '
        'ComboBoxGraficiTitoloNomeFont
        '
        Me.ComboBoxGraficiTitoloNomeFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiTitoloNomeFont.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiTitoloNomeFont, "ComboBoxGraficiTitoloNomeFont")
        Me.ComboBoxGraficiTitoloNomeFont.Name = "ComboBoxGraficiTitoloNomeFont"
        '
        'ComboBoxGraficiTitoloColoreOmbra
        '
        Me.ComboBoxGraficiTitoloColoreOmbra.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiTitoloColoreOmbra.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiTitoloColoreOmbra, "ComboBoxGraficiTitoloColoreOmbra")
        Me.ComboBoxGraficiTitoloColoreOmbra.Name = "ComboBoxGraficiTitoloColoreOmbra"
        '
        'LabelGraficiTitoloLarghezzaBordo
        '
        Me.LabelGraficiTitoloLarghezzaBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloLarghezzaBordo, "LabelGraficiTitoloLarghezzaBordo")
        Me.LabelGraficiTitoloLarghezzaBordo.Name = "LabelGraficiTitoloLarghezzaBordo"
        '
        'ComboBoxGraficiTitoloColoreBordo
        '
        Me.ComboBoxGraficiTitoloColoreBordo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiTitoloColoreBordo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiTitoloColoreBordo, "ComboBoxGraficiTitoloColoreBordo")
        Me.ComboBoxGraficiTitoloColoreBordo.Name = "ComboBoxGraficiTitoloColoreBordo"
        '
        'LabelGraficiTitoloColoreBordo
        '
        Me.LabelGraficiTitoloColoreBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloColoreBordo, "LabelGraficiTitoloColoreBordo")
        Me.LabelGraficiTitoloColoreBordo.Name = "LabelGraficiTitoloColoreBordo"
        '
        'LabelGraficiTitoloOmbraBordo
        '
        Me.LabelGraficiTitoloOmbraBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloOmbraBordo, "LabelGraficiTitoloOmbraBordo")
        Me.LabelGraficiTitoloOmbraBordo.Name = "LabelGraficiTitoloOmbraBordo"
        '
        'LabelGraficiTitoloMotivoSfondo
        '
        Me.LabelGraficiTitoloMotivoSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloMotivoSfondo, "LabelGraficiTitoloMotivoSfondo")
        Me.LabelGraficiTitoloMotivoSfondo.Name = "LabelGraficiTitoloMotivoSfondo"
        '
        'ComboBoxGraficiTitoloStileBordo
        '
        Me.ComboBoxGraficiTitoloStileBordo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiTitoloStileBordo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiTitoloStileBordo, "ComboBoxGraficiTitoloStileBordo")
        Me.ComboBoxGraficiTitoloStileBordo.Name = "ComboBoxGraficiTitoloStileBordo"
        '
        'LabelGraficiTitoloSecondoColoreSfondo
        '
        Me.LabelGraficiTitoloSecondoColoreSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloSecondoColoreSfondo, "LabelGraficiTitoloSecondoColoreSfondo")
        Me.LabelGraficiTitoloSecondoColoreSfondo.Name = "LabelGraficiTitoloSecondoColoreSfondo"
        '
        'ComboBoxGraficiTitoloSecondoColoreSfondo
        '
        Me.ComboBoxGraficiTitoloSecondoColoreSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiTitoloSecondoColoreSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiTitoloSecondoColoreSfondo, "ComboBoxGraficiTitoloSecondoColoreSfondo")
        Me.ComboBoxGraficiTitoloSecondoColoreSfondo.Name = "ComboBoxGraficiTitoloSecondoColoreSfondo"
        '
        'ComboBoxGraficiTitoloMotivoSfondo
        '
        Me.ComboBoxGraficiTitoloMotivoSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiTitoloMotivoSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiTitoloMotivoSfondo, "ComboBoxGraficiTitoloMotivoSfondo")
        Me.ComboBoxGraficiTitoloMotivoSfondo.Name = "ComboBoxGraficiTitoloMotivoSfondo"
        '
        'LabelGraficiTitoloStileBordo
        '
        Me.LabelGraficiTitoloStileBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloStileBordo, "LabelGraficiTitoloStileBordo")
        Me.LabelGraficiTitoloStileBordo.Name = "LabelGraficiTitoloStileBordo"
        '
        'ComboBoxGraficiTitoloGradienteSfondo
        '
        Me.ComboBoxGraficiTitoloGradienteSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiTitoloGradienteSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiTitoloGradienteSfondo, "ComboBoxGraficiTitoloGradienteSfondo")
        Me.ComboBoxGraficiTitoloGradienteSfondo.Name = "ComboBoxGraficiTitoloGradienteSfondo"
        '
        'LabelGraficiTitoloGradienteSfondo
        '
        Me.LabelGraficiTitoloGradienteSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloGradienteSfondo, "LabelGraficiTitoloGradienteSfondo")
        Me.LabelGraficiTitoloGradienteSfondo.Name = "LabelGraficiTitoloGradienteSfondo"
        '
        'LabelGraficiTitoloPrimoColoreSfondo
        '
        Me.LabelGraficiTitoloPrimoColoreSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloPrimoColoreSfondo, "LabelGraficiTitoloPrimoColoreSfondo")
        Me.LabelGraficiTitoloPrimoColoreSfondo.Name = "LabelGraficiTitoloPrimoColoreSfondo"
        '
        'ComboBoxGraficiTitoloPrimoColoreSfondo
        '
        Me.ComboBoxGraficiTitoloPrimoColoreSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiTitoloPrimoColoreSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiTitoloPrimoColoreSfondo, "ComboBoxGraficiTitoloPrimoColoreSfondo")
        Me.ComboBoxGraficiTitoloPrimoColoreSfondo.Name = "ComboBoxGraficiTitoloPrimoColoreSfondo"
        '
        'LabelGraficiTitoloColoreOmbra
        '
        Me.LabelGraficiTitoloColoreOmbra.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloColoreOmbra, "LabelGraficiTitoloColoreOmbra")
        Me.LabelGraficiTitoloColoreOmbra.Name = "LabelGraficiTitoloColoreOmbra"
        '
        'LabelGraficiTitoloAncoraggio
        '
        Me.LabelGraficiTitoloAncoraggio.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiTitoloAncoraggio, "LabelGraficiTitoloAncoraggio")
        Me.LabelGraficiTitoloAncoraggio.Name = "LabelGraficiTitoloAncoraggio"
        '
        'TabPageGraficiSottotitolo
        '
        Me.TabPageGraficiSottotitolo.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.ComboBoxGraficiSottotitoloOrientamento)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.ComboBoxGraficiSottotitoloAllineamento)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.UpDownGraficiSottotitoloOmbraBordo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.UpDownGraficiSottotitoloLarghezzaBordo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.ComboBoxGraficiSottotitoloAncoraggio)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloAncoraggio)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloStile)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.ComboBoxGraficiSottotitoloStile)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloAllineamento)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloOrientamento)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.CheckBoxGraficiSottotitoloVisible)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.UpDownGraficiSottotitoloDimensioneFont)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloDimensioneFont)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloForeColor)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.ComboBoxGraficiSottotitoloForeColor)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloNomeFont)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.ComboBoxGraficiSottotitoloNomeFont)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.ComboBoxGraficiSottotitoloColoreOmbra)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloLarghezzaBordo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.ComboBoxGraficiSottotitoloColoreBordo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloColoreBordo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloOmbraBordo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloMotivoSfondo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.ComboBoxGraficiSottotitoloStileBordo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloSecondoColoreSfondo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.ComboBoxGraficiSottotitoloSecondoColoreSfondo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.ComboBoxGraficiSottotitoloMotivoSfondo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloStileBordo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.ComboBoxGraficiSottotitoloGradienteSfondo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloGradienteSfondo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloPrimoColoreSfondo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.ComboBoxGraficiSottotitoloPrimoColoreSfondo)
        Me.TabPageGraficiSottotitolo.Controls.Add(Me.LabelGraficiSottotitoloColoreOmbra)
        resources.ApplyResources(Me.TabPageGraficiSottotitolo, "TabPageGraficiSottotitolo")
        Me.TabPageGraficiSottotitolo.Name = "TabPageGraficiSottotitolo"
        '
        'ComboBoxGraficiSottotitoloOrientamento
        '
        Me.ComboBoxGraficiSottotitoloOrientamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSottotitoloOrientamento.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSottotitoloOrientamento, "ComboBoxGraficiSottotitoloOrientamento")
        Me.ComboBoxGraficiSottotitoloOrientamento.Name = "ComboBoxGraficiSottotitoloOrientamento"
        '
        'ComboBoxGraficiSottotitoloAllineamento
        '
        Me.ComboBoxGraficiSottotitoloAllineamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSottotitoloAllineamento.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSottotitoloAllineamento, "ComboBoxGraficiSottotitoloAllineamento")
        Me.ComboBoxGraficiSottotitoloAllineamento.Name = "ComboBoxGraficiSottotitoloAllineamento"
        '
        'UpDownGraficiSottotitoloOmbraBordo
        '
        resources.ApplyResources(Me.UpDownGraficiSottotitoloOmbraBordo, "UpDownGraficiSottotitoloOmbraBordo")
        Me.UpDownGraficiSottotitoloOmbraBordo.Name = "UpDownGraficiSottotitoloOmbraBordo"
        '
        'UpDownGraficiSottotitoloLarghezzaBordo
        '
        resources.ApplyResources(Me.UpDownGraficiSottotitoloLarghezzaBordo, "UpDownGraficiSottotitoloLarghezzaBordo")
        Me.UpDownGraficiSottotitoloLarghezzaBordo.Name = "UpDownGraficiSottotitoloLarghezzaBordo"
        '
        'ComboBoxGraficiSottotitoloAncoraggio
        '
        Me.ComboBoxGraficiSottotitoloAncoraggio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSottotitoloAncoraggio.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSottotitoloAncoraggio, "ComboBoxGraficiSottotitoloAncoraggio")
        Me.ComboBoxGraficiSottotitoloAncoraggio.Name = "ComboBoxGraficiSottotitoloAncoraggio"
        '
        'LabelGraficiSottotitoloAncoraggio
        '
        Me.LabelGraficiSottotitoloAncoraggio.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloAncoraggio, "LabelGraficiSottotitoloAncoraggio")
        Me.LabelGraficiSottotitoloAncoraggio.Name = "LabelGraficiSottotitoloAncoraggio"
        '
        'LabelGraficiSottotitoloStile
        '
        Me.LabelGraficiSottotitoloStile.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloStile, "LabelGraficiSottotitoloStile")
        Me.LabelGraficiSottotitoloStile.Name = "LabelGraficiSottotitoloStile"
        '
        'ComboBoxGraficiSottotitoloStile
        '
        Me.ComboBoxGraficiSottotitoloStile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSottotitoloStile.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSottotitoloStile, "ComboBoxGraficiSottotitoloStile")
        Me.ComboBoxGraficiSottotitoloStile.Name = "ComboBoxGraficiSottotitoloStile"
        '
        'LabelGraficiSottotitoloAllineamento
        '
        Me.LabelGraficiSottotitoloAllineamento.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloAllineamento, "LabelGraficiSottotitoloAllineamento")
        Me.LabelGraficiSottotitoloAllineamento.Name = "LabelGraficiSottotitoloAllineamento"
        '
        'LabelGraficiSottotitoloOrientamento
        '
        Me.LabelGraficiSottotitoloOrientamento.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloOrientamento, "LabelGraficiSottotitoloOrientamento")
        Me.LabelGraficiSottotitoloOrientamento.Name = "LabelGraficiSottotitoloOrientamento"
        '
        'CheckBoxGraficiSottotitoloVisible
        '
        resources.ApplyResources(Me.CheckBoxGraficiSottotitoloVisible, "CheckBoxGraficiSottotitoloVisible")
        Me.CheckBoxGraficiSottotitoloVisible.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxGraficiSottotitoloVisible.Name = "CheckBoxGraficiSottotitoloVisible"
        Me.CheckBoxGraficiSottotitoloVisible.UseVisualStyleBackColor = False
        '
        'UpDownGraficiSottotitoloDimensioneFont
        '
        resources.ApplyResources(Me.UpDownGraficiSottotitoloDimensioneFont, "UpDownGraficiSottotitoloDimensioneFont")
        Me.UpDownGraficiSottotitoloDimensioneFont.Name = "UpDownGraficiSottotitoloDimensioneFont"
        '
        'LabelGraficiSottotitoloDimensioneFont
        '
        Me.LabelGraficiSottotitoloDimensioneFont.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloDimensioneFont, "LabelGraficiSottotitoloDimensioneFont")
        Me.LabelGraficiSottotitoloDimensioneFont.Name = "LabelGraficiSottotitoloDimensioneFont"
        '
        'LabelGraficiSottotitoloForeColor
        '
        Me.LabelGraficiSottotitoloForeColor.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloForeColor, "LabelGraficiSottotitoloForeColor")
        Me.LabelGraficiSottotitoloForeColor.Name = "LabelGraficiSottotitoloForeColor"
        '
        'ComboBoxGraficiSottotitoloForeColor
        '
        Me.ComboBoxGraficiSottotitoloForeColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSottotitoloForeColor.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSottotitoloForeColor, "ComboBoxGraficiSottotitoloForeColor")
        Me.ComboBoxGraficiSottotitoloForeColor.Name = "ComboBoxGraficiSottotitoloForeColor"
        '
        'LabelGraficiSottotitoloNomeFont
        '
        Me.LabelGraficiSottotitoloNomeFont.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloNomeFont, "LabelGraficiSottotitoloNomeFont")
        Me.LabelGraficiSottotitoloNomeFont.Name = "LabelGraficiSottotitoloNomeFont"
        '
        'ComboBoxGraficiSottotitoloNomeFont
        '
        Me.ComboBoxGraficiSottotitoloNomeFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSottotitoloNomeFont.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSottotitoloNomeFont, "ComboBoxGraficiSottotitoloNomeFont")
        Me.ComboBoxGraficiSottotitoloNomeFont.Name = "ComboBoxGraficiSottotitoloNomeFont"
        '
        'ComboBoxGraficiSottotitoloColoreOmbra
        '
        Me.ComboBoxGraficiSottotitoloColoreOmbra.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSottotitoloColoreOmbra.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSottotitoloColoreOmbra, "ComboBoxGraficiSottotitoloColoreOmbra")
        Me.ComboBoxGraficiSottotitoloColoreOmbra.Name = "ComboBoxGraficiSottotitoloColoreOmbra"
        '
        'LabelGraficiSottotitoloLarghezzaBordo
        '
        Me.LabelGraficiSottotitoloLarghezzaBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloLarghezzaBordo, "LabelGraficiSottotitoloLarghezzaBordo")
        Me.LabelGraficiSottotitoloLarghezzaBordo.Name = "LabelGraficiSottotitoloLarghezzaBordo"
        '
        'ComboBoxGraficiSottotitoloColoreBordo
        '
        Me.ComboBoxGraficiSottotitoloColoreBordo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSottotitoloColoreBordo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSottotitoloColoreBordo, "ComboBoxGraficiSottotitoloColoreBordo")
        Me.ComboBoxGraficiSottotitoloColoreBordo.Name = "ComboBoxGraficiSottotitoloColoreBordo"
        '
        'LabelGraficiSottotitoloColoreBordo
        '
        Me.LabelGraficiSottotitoloColoreBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloColoreBordo, "LabelGraficiSottotitoloColoreBordo")
        Me.LabelGraficiSottotitoloColoreBordo.Name = "LabelGraficiSottotitoloColoreBordo"
        '
        'LabelGraficiSottotitoloOmbraBordo
        '
        Me.LabelGraficiSottotitoloOmbraBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloOmbraBordo, "LabelGraficiSottotitoloOmbraBordo")
        Me.LabelGraficiSottotitoloOmbraBordo.Name = "LabelGraficiSottotitoloOmbraBordo"
        '
        'LabelGraficiSottotitoloMotivoSfondo
        '
        Me.LabelGraficiSottotitoloMotivoSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloMotivoSfondo, "LabelGraficiSottotitoloMotivoSfondo")
        Me.LabelGraficiSottotitoloMotivoSfondo.Name = "LabelGraficiSottotitoloMotivoSfondo"
        '
        'ComboBoxGraficiSottotitoloStileBordo
        '
        Me.ComboBoxGraficiSottotitoloStileBordo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSottotitoloStileBordo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSottotitoloStileBordo, "ComboBoxGraficiSottotitoloStileBordo")
        Me.ComboBoxGraficiSottotitoloStileBordo.Name = "ComboBoxGraficiSottotitoloStileBordo"
        '
        'LabelGraficiSottotitoloSecondoColoreSfondo
        '
        Me.LabelGraficiSottotitoloSecondoColoreSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloSecondoColoreSfondo, "LabelGraficiSottotitoloSecondoColoreSfondo")
        Me.LabelGraficiSottotitoloSecondoColoreSfondo.Name = "LabelGraficiSottotitoloSecondoColoreSfondo"
        '
        'ComboBoxGraficiSottotitoloSecondoColoreSfondo
        '
        Me.ComboBoxGraficiSottotitoloSecondoColoreSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSottotitoloSecondoColoreSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSottotitoloSecondoColoreSfondo, "ComboBoxGraficiSottotitoloSecondoColoreSfondo")
        Me.ComboBoxGraficiSottotitoloSecondoColoreSfondo.Name = "ComboBoxGraficiSottotitoloSecondoColoreSfondo"
        '
        'ComboBoxGraficiSottotitoloMotivoSfondo
        '
        Me.ComboBoxGraficiSottotitoloMotivoSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSottotitoloMotivoSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSottotitoloMotivoSfondo, "ComboBoxGraficiSottotitoloMotivoSfondo")
        Me.ComboBoxGraficiSottotitoloMotivoSfondo.Name = "ComboBoxGraficiSottotitoloMotivoSfondo"
        '
        'LabelGraficiSottotitoloStileBordo
        '
        Me.LabelGraficiSottotitoloStileBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloStileBordo, "LabelGraficiSottotitoloStileBordo")
        Me.LabelGraficiSottotitoloStileBordo.Name = "LabelGraficiSottotitoloStileBordo"
        '
        'ComboBoxGraficiSottotitoloGradienteSfondo
        '
        Me.ComboBoxGraficiSottotitoloGradienteSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSottotitoloGradienteSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSottotitoloGradienteSfondo, "ComboBoxGraficiSottotitoloGradienteSfondo")
        Me.ComboBoxGraficiSottotitoloGradienteSfondo.Name = "ComboBoxGraficiSottotitoloGradienteSfondo"
        '
        'LabelGraficiSottotitoloGradienteSfondo
        '
        Me.LabelGraficiSottotitoloGradienteSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloGradienteSfondo, "LabelGraficiSottotitoloGradienteSfondo")
        Me.LabelGraficiSottotitoloGradienteSfondo.Name = "LabelGraficiSottotitoloGradienteSfondo"
        '
        'LabelGraficiSottotitoloPrimoColoreSfondo
        '
        Me.LabelGraficiSottotitoloPrimoColoreSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloPrimoColoreSfondo, "LabelGraficiSottotitoloPrimoColoreSfondo")
        Me.LabelGraficiSottotitoloPrimoColoreSfondo.Name = "LabelGraficiSottotitoloPrimoColoreSfondo"
        '
        'ComboBoxGraficiSottotitoloPrimoColoreSfondo
        '
        Me.ComboBoxGraficiSottotitoloPrimoColoreSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSottotitoloPrimoColoreSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSottotitoloPrimoColoreSfondo, "ComboBoxGraficiSottotitoloPrimoColoreSfondo")
        Me.ComboBoxGraficiSottotitoloPrimoColoreSfondo.Name = "ComboBoxGraficiSottotitoloPrimoColoreSfondo"
        '
        'LabelGraficiSottotitoloColoreOmbra
        '
        Me.LabelGraficiSottotitoloColoreOmbra.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSottotitoloColoreOmbra, "LabelGraficiSottotitoloColoreOmbra")
        Me.LabelGraficiSottotitoloColoreOmbra.Name = "LabelGraficiSottotitoloColoreOmbra"
        '
        'TabPageGraficiAreaDisegno
        '
        Me.TabPageGraficiAreaDisegno.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.ComboBoxGraficiAreaDisegnoGradienteSfondo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.UpDownGraficiAreaDisegnoOmbraBordo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.UpDownGraficiAreaDisegnoLarghezzaBordo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.UpDownGraficiAreaDisegno3DSpessoreParete)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelAreaDisegno3DDistanzaPunti)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.UpDownGraficiAreaDisegno3DDistanzaPunti)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelAreaDisegno3DProfonditàPunti)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.UpDownGraficiAreaDisegno3DProfonditàPunti)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelAreaDisegno3DProspettiva)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.UpDownGraficiAreaDisegno3DProspettiva)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.CheckBoxAreaDisegno3DAngoliDiRotazioneFissi)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelAreaDisegno3DInclinazione)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.UpDownGraficiAreaDisegno3DInclinazione)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelAreaDisegno3DRotazione)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.UpDownGraficiAreaDisegno3DRotazione)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelAreaDisegno3DSpessoreParete)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.CheckBoxAreaDisegnoVisualizza3D)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.ComboBoxGraficiAreaDisegnoColoreOmbra)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelGraficiAreaDisegnoLarghezzaBordo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.ComboBoxGraficiAreaDisegnoColoreBordo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelGraficiAreaDisegnoColoreBordo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelGraficiAreaDisegnoOmbraBordo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelGraficiAreaDisegnoMotivoSfondo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.ComboBoxGraficiAreaDisegnoStileBordo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelGraficiAreaDisegnoSecondoColoreSfondo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.ComboBoxGraficiAreaDisegnoSecondoColoreSfondo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.ComboBoxGraficiAreaDisegnoMotivoSfondo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelGraficiAreaDisegnoStileBordo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelGraficiAreaDisegnoGradienteSfondo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelGraficiAreaDisegnoPrimoColoreSfondo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.ComboBoxGraficiAreaDisegnoPrimoColoreSfondo)
        Me.TabPageGraficiAreaDisegno.Controls.Add(Me.LabelGraficiAreaDisegnoColoreOmbra)
        resources.ApplyResources(Me.TabPageGraficiAreaDisegno, "TabPageGraficiAreaDisegno")
        Me.TabPageGraficiAreaDisegno.Name = "TabPageGraficiAreaDisegno"
        '
        'ComboBoxGraficiAreaDisegnoGradienteSfondo
        '
        Me.ComboBoxGraficiAreaDisegnoGradienteSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAreaDisegnoGradienteSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAreaDisegnoGradienteSfondo, "ComboBoxGraficiAreaDisegnoGradienteSfondo")
        Me.ComboBoxGraficiAreaDisegnoGradienteSfondo.Name = "ComboBoxGraficiAreaDisegnoGradienteSfondo"
        '
        'UpDownGraficiAreaDisegnoOmbraBordo
        '
        resources.ApplyResources(Me.UpDownGraficiAreaDisegnoOmbraBordo, "UpDownGraficiAreaDisegnoOmbraBordo")
        Me.UpDownGraficiAreaDisegnoOmbraBordo.Name = "UpDownGraficiAreaDisegnoOmbraBordo"
        '
        'UpDownGraficiAreaDisegnoLarghezzaBordo
        '
        resources.ApplyResources(Me.UpDownGraficiAreaDisegnoLarghezzaBordo, "UpDownGraficiAreaDisegnoLarghezzaBordo")
        Me.UpDownGraficiAreaDisegnoLarghezzaBordo.Name = "UpDownGraficiAreaDisegnoLarghezzaBordo"
        '
        'UpDownGraficiAreaDisegno3DSpessoreParete
        '
        resources.ApplyResources(Me.UpDownGraficiAreaDisegno3DSpessoreParete, "UpDownGraficiAreaDisegno3DSpessoreParete")
        Me.UpDownGraficiAreaDisegno3DSpessoreParete.Name = "UpDownGraficiAreaDisegno3DSpessoreParete"
        '
        'LabelAreaDisegno3DDistanzaPunti
        '
        Me.LabelAreaDisegno3DDistanzaPunti.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelAreaDisegno3DDistanzaPunti, "LabelAreaDisegno3DDistanzaPunti")
        Me.LabelAreaDisegno3DDistanzaPunti.Name = "LabelAreaDisegno3DDistanzaPunti"
        '
        'UpDownGraficiAreaDisegno3DDistanzaPunti
        '
        resources.ApplyResources(Me.UpDownGraficiAreaDisegno3DDistanzaPunti, "UpDownGraficiAreaDisegno3DDistanzaPunti")
        Me.UpDownGraficiAreaDisegno3DDistanzaPunti.Name = "UpDownGraficiAreaDisegno3DDistanzaPunti"
        '
        'LabelAreaDisegno3DProfonditàPunti
        '
        Me.LabelAreaDisegno3DProfonditàPunti.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelAreaDisegno3DProfonditàPunti, "LabelAreaDisegno3DProfonditàPunti")
        Me.LabelAreaDisegno3DProfonditàPunti.Name = "LabelAreaDisegno3DProfonditàPunti"
        '
        'UpDownGraficiAreaDisegno3DProfonditàPunti
        '
        resources.ApplyResources(Me.UpDownGraficiAreaDisegno3DProfonditàPunti, "UpDownGraficiAreaDisegno3DProfonditàPunti")
        Me.UpDownGraficiAreaDisegno3DProfonditàPunti.Name = "UpDownGraficiAreaDisegno3DProfonditàPunti"
        '
        'LabelAreaDisegno3DProspettiva
        '
        Me.LabelAreaDisegno3DProspettiva.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelAreaDisegno3DProspettiva, "LabelAreaDisegno3DProspettiva")
        Me.LabelAreaDisegno3DProspettiva.Name = "LabelAreaDisegno3DProspettiva"
        '
        'UpDownGraficiAreaDisegno3DProspettiva
        '
        resources.ApplyResources(Me.UpDownGraficiAreaDisegno3DProspettiva, "UpDownGraficiAreaDisegno3DProspettiva")
        Me.UpDownGraficiAreaDisegno3DProspettiva.Name = "UpDownGraficiAreaDisegno3DProspettiva"
        '
        'CheckBoxAreaDisegno3DAngoliDiRotazioneFissi
        '
        resources.ApplyResources(Me.CheckBoxAreaDisegno3DAngoliDiRotazioneFissi, "CheckBoxAreaDisegno3DAngoliDiRotazioneFissi")
        Me.CheckBoxAreaDisegno3DAngoliDiRotazioneFissi.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxAreaDisegno3DAngoliDiRotazioneFissi.Name = "CheckBoxAreaDisegno3DAngoliDiRotazioneFissi"
        Me.CheckBoxAreaDisegno3DAngoliDiRotazioneFissi.UseVisualStyleBackColor = False
        '
        'LabelAreaDisegno3DInclinazione
        '
        Me.LabelAreaDisegno3DInclinazione.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelAreaDisegno3DInclinazione, "LabelAreaDisegno3DInclinazione")
        Me.LabelAreaDisegno3DInclinazione.Name = "LabelAreaDisegno3DInclinazione"
        '
        'UpDownGraficiAreaDisegno3DInclinazione
        '
        resources.ApplyResources(Me.UpDownGraficiAreaDisegno3DInclinazione, "UpDownGraficiAreaDisegno3DInclinazione")
        Me.UpDownGraficiAreaDisegno3DInclinazione.Name = "UpDownGraficiAreaDisegno3DInclinazione"
        '
        'LabelAreaDisegno3DRotazione
        '
        Me.LabelAreaDisegno3DRotazione.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelAreaDisegno3DRotazione, "LabelAreaDisegno3DRotazione")
        Me.LabelAreaDisegno3DRotazione.Name = "LabelAreaDisegno3DRotazione"
        '
        'UpDownGraficiAreaDisegno3DRotazione
        '
        resources.ApplyResources(Me.UpDownGraficiAreaDisegno3DRotazione, "UpDownGraficiAreaDisegno3DRotazione")
        Me.UpDownGraficiAreaDisegno3DRotazione.Name = "UpDownGraficiAreaDisegno3DRotazione"
        '
        'LabelAreaDisegno3DSpessoreParete
        '
        Me.LabelAreaDisegno3DSpessoreParete.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelAreaDisegno3DSpessoreParete, "LabelAreaDisegno3DSpessoreParete")
        Me.LabelAreaDisegno3DSpessoreParete.Name = "LabelAreaDisegno3DSpessoreParete"
        '
        'CheckBoxAreaDisegnoVisualizza3D
        '
        resources.ApplyResources(Me.CheckBoxAreaDisegnoVisualizza3D, "CheckBoxAreaDisegnoVisualizza3D")
        Me.CheckBoxAreaDisegnoVisualizza3D.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxAreaDisegnoVisualizza3D.Name = "CheckBoxAreaDisegnoVisualizza3D"
        Me.CheckBoxAreaDisegnoVisualizza3D.UseVisualStyleBackColor = False
        '
        'ComboBoxGraficiAreaDisegnoColoreOmbra
        '
        Me.ComboBoxGraficiAreaDisegnoColoreOmbra.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAreaDisegnoColoreOmbra.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAreaDisegnoColoreOmbra, "ComboBoxGraficiAreaDisegnoColoreOmbra")
        Me.ComboBoxGraficiAreaDisegnoColoreOmbra.Name = "ComboBoxGraficiAreaDisegnoColoreOmbra"
        '
        'LabelGraficiAreaDisegnoLarghezzaBordo
        '
        Me.LabelGraficiAreaDisegnoLarghezzaBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAreaDisegnoLarghezzaBordo, "LabelGraficiAreaDisegnoLarghezzaBordo")
        Me.LabelGraficiAreaDisegnoLarghezzaBordo.Name = "LabelGraficiAreaDisegnoLarghezzaBordo"
        '
        'ComboBoxGraficiAreaDisegnoColoreBordo
        '
        Me.ComboBoxGraficiAreaDisegnoColoreBordo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAreaDisegnoColoreBordo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAreaDisegnoColoreBordo, "ComboBoxGraficiAreaDisegnoColoreBordo")
        Me.ComboBoxGraficiAreaDisegnoColoreBordo.Name = "ComboBoxGraficiAreaDisegnoColoreBordo"
        '
        'LabelGraficiAreaDisegnoColoreBordo
        '
        Me.LabelGraficiAreaDisegnoColoreBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAreaDisegnoColoreBordo, "LabelGraficiAreaDisegnoColoreBordo")
        Me.LabelGraficiAreaDisegnoColoreBordo.Name = "LabelGraficiAreaDisegnoColoreBordo"
        '
        'LabelGraficiAreaDisegnoOmbraBordo
        '
        Me.LabelGraficiAreaDisegnoOmbraBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAreaDisegnoOmbraBordo, "LabelGraficiAreaDisegnoOmbraBordo")
        Me.LabelGraficiAreaDisegnoOmbraBordo.Name = "LabelGraficiAreaDisegnoOmbraBordo"
        '
        'LabelGraficiAreaDisegnoMotivoSfondo
        '
        Me.LabelGraficiAreaDisegnoMotivoSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAreaDisegnoMotivoSfondo, "LabelGraficiAreaDisegnoMotivoSfondo")
        Me.LabelGraficiAreaDisegnoMotivoSfondo.Name = "LabelGraficiAreaDisegnoMotivoSfondo"
        '
        'ComboBoxGraficiAreaDisegnoStileBordo
        '
        Me.ComboBoxGraficiAreaDisegnoStileBordo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAreaDisegnoStileBordo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAreaDisegnoStileBordo, "ComboBoxGraficiAreaDisegnoStileBordo")
        Me.ComboBoxGraficiAreaDisegnoStileBordo.Name = "ComboBoxGraficiAreaDisegnoStileBordo"
        '
        'LabelGraficiAreaDisegnoSecondoColoreSfondo
        '
        Me.LabelGraficiAreaDisegnoSecondoColoreSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAreaDisegnoSecondoColoreSfondo, "LabelGraficiAreaDisegnoSecondoColoreSfondo")
        Me.LabelGraficiAreaDisegnoSecondoColoreSfondo.Name = "LabelGraficiAreaDisegnoSecondoColoreSfondo"
        '
        'ComboBoxGraficiAreaDisegnoSecondoColoreSfondo
        '
        Me.ComboBoxGraficiAreaDisegnoSecondoColoreSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAreaDisegnoSecondoColoreSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAreaDisegnoSecondoColoreSfondo, "ComboBoxGraficiAreaDisegnoSecondoColoreSfondo")
        Me.ComboBoxGraficiAreaDisegnoSecondoColoreSfondo.Name = "ComboBoxGraficiAreaDisegnoSecondoColoreSfondo"
        '
        'ComboBoxGraficiAreaDisegnoMotivoSfondo
        '
        Me.ComboBoxGraficiAreaDisegnoMotivoSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAreaDisegnoMotivoSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAreaDisegnoMotivoSfondo, "ComboBoxGraficiAreaDisegnoMotivoSfondo")
        Me.ComboBoxGraficiAreaDisegnoMotivoSfondo.Name = "ComboBoxGraficiAreaDisegnoMotivoSfondo"
        '
        'LabelGraficiAreaDisegnoStileBordo
        '
        Me.LabelGraficiAreaDisegnoStileBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAreaDisegnoStileBordo, "LabelGraficiAreaDisegnoStileBordo")
        Me.LabelGraficiAreaDisegnoStileBordo.Name = "LabelGraficiAreaDisegnoStileBordo"
        '
        'LabelGraficiAreaDisegnoGradienteSfondo
        '
        Me.LabelGraficiAreaDisegnoGradienteSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAreaDisegnoGradienteSfondo, "LabelGraficiAreaDisegnoGradienteSfondo")
        Me.LabelGraficiAreaDisegnoGradienteSfondo.Name = "LabelGraficiAreaDisegnoGradienteSfondo"
        '
        'LabelGraficiAreaDisegnoPrimoColoreSfondo
        '
        Me.LabelGraficiAreaDisegnoPrimoColoreSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAreaDisegnoPrimoColoreSfondo, "LabelGraficiAreaDisegnoPrimoColoreSfondo")
        Me.LabelGraficiAreaDisegnoPrimoColoreSfondo.Name = "LabelGraficiAreaDisegnoPrimoColoreSfondo"
        '
        'ComboBoxGraficiAreaDisegnoPrimoColoreSfondo
        '
        Me.ComboBoxGraficiAreaDisegnoPrimoColoreSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAreaDisegnoPrimoColoreSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAreaDisegnoPrimoColoreSfondo, "ComboBoxGraficiAreaDisegnoPrimoColoreSfondo")
        Me.ComboBoxGraficiAreaDisegnoPrimoColoreSfondo.Name = "ComboBoxGraficiAreaDisegnoPrimoColoreSfondo"
        '
        'LabelGraficiAreaDisegnoColoreOmbra
        '
        Me.LabelGraficiAreaDisegnoColoreOmbra.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAreaDisegnoColoreOmbra, "LabelGraficiAreaDisegnoColoreOmbra")
        Me.LabelGraficiAreaDisegnoColoreOmbra.Name = "LabelGraficiAreaDisegnoColoreOmbra"
        '
        'TabPageGraficiLegenda
        '
        Me.TabPageGraficiLegenda.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGraficiLegenda.Controls.Add(Me.ComboBoxGraficiLegendaGradienteSfondo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.UpDownGraficiLegendaOmbraBordo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.UpDownGraficiLegendaLarghezzaBordo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.LabelGraficiLegendaAncoraggio)
        Me.TabPageGraficiLegenda.Controls.Add(Me.ComboBoxGraficiLegendaAncoraggio)
        Me.TabPageGraficiLegenda.Controls.Add(Me.LabelGraficiLegendaAllineamento)
        Me.TabPageGraficiLegenda.Controls.Add(Me.ComboBoxGraficiLegendaAllineamento)
        Me.TabPageGraficiLegenda.Controls.Add(Me.LabelGraficiLegendaForeColor)
        Me.TabPageGraficiLegenda.Controls.Add(Me.ComboBoxGraficiLegendaForeColor)
        Me.TabPageGraficiLegenda.Controls.Add(Me.UpDownGraficiLegendaDimensioneFont)
        Me.TabPageGraficiLegenda.Controls.Add(Me.LabelGraficiLegendaDimensioneFont)
        Me.TabPageGraficiLegenda.Controls.Add(Me.LabelGraficiLegendaNomeFont)
        Me.TabPageGraficiLegenda.Controls.Add(Me.ComboBoxGraficiLegendaNomeFont)
        Me.TabPageGraficiLegenda.Controls.Add(Me.ComboBoxGraficiLegendaColoreOmbra)
        Me.TabPageGraficiLegenda.Controls.Add(Me.LabelGraficiLegendaLarghezzaBordo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.ComboBoxGraficiLegendaColoreBordo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.LabelGraficiLegendaColoreBordo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.LabelGraficiLegendaOmbraBordo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.LabelGraficiLegendaMotivoSfondo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.ComboBoxGraficiLegendaStileBordo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.LabelGraficiLegendaSecondoColoreSfondo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.ComboBoxGraficiLegendaSecondoColoreSfondo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.ComboBoxGraficiLegendaMotivoSfondo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.LabelGraficiLegendaStileBordo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.LabelGraficiLegendaGradienteSfondo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.LabelGraficiLegendaPrimoColoreSfondo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.ComboBoxGraficiLegendaPrimoColoreSfondo)
        Me.TabPageGraficiLegenda.Controls.Add(Me.LabelGraficiLegendaColoreOmbra)
        resources.ApplyResources(Me.TabPageGraficiLegenda, "TabPageGraficiLegenda")
        Me.TabPageGraficiLegenda.Name = "TabPageGraficiLegenda"
        '
        'ComboBoxGraficiLegendaGradienteSfondo
        '
        Me.ComboBoxGraficiLegendaGradienteSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiLegendaGradienteSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiLegendaGradienteSfondo, "ComboBoxGraficiLegendaGradienteSfondo")
        Me.ComboBoxGraficiLegendaGradienteSfondo.Name = "ComboBoxGraficiLegendaGradienteSfondo"
        '
        'UpDownGraficiLegendaOmbraBordo
        '
        resources.ApplyResources(Me.UpDownGraficiLegendaOmbraBordo, "UpDownGraficiLegendaOmbraBordo")
        Me.UpDownGraficiLegendaOmbraBordo.Name = "UpDownGraficiLegendaOmbraBordo"
        '
        'UpDownGraficiLegendaLarghezzaBordo
        '
        resources.ApplyResources(Me.UpDownGraficiLegendaLarghezzaBordo, "UpDownGraficiLegendaLarghezzaBordo")
        Me.UpDownGraficiLegendaLarghezzaBordo.Name = "UpDownGraficiLegendaLarghezzaBordo"
        '
        'LabelGraficiLegendaAncoraggio
        '
        Me.LabelGraficiLegendaAncoraggio.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiLegendaAncoraggio, "LabelGraficiLegendaAncoraggio")
        Me.LabelGraficiLegendaAncoraggio.Name = "LabelGraficiLegendaAncoraggio"
        '
        'ComboBoxGraficiLegendaAncoraggio
        '
        Me.ComboBoxGraficiLegendaAncoraggio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiLegendaAncoraggio.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiLegendaAncoraggio, "ComboBoxGraficiLegendaAncoraggio")
        Me.ComboBoxGraficiLegendaAncoraggio.Name = "ComboBoxGraficiLegendaAncoraggio"
        '
        'LabelGraficiLegendaAllineamento
        '
        Me.LabelGraficiLegendaAllineamento.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiLegendaAllineamento, "LabelGraficiLegendaAllineamento")
        Me.LabelGraficiLegendaAllineamento.Name = "LabelGraficiLegendaAllineamento"
        '
        'ComboBoxGraficiLegendaAllineamento
        '
        Me.ComboBoxGraficiLegendaAllineamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiLegendaAllineamento.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiLegendaAllineamento, "ComboBoxGraficiLegendaAllineamento")
        Me.ComboBoxGraficiLegendaAllineamento.Name = "ComboBoxGraficiLegendaAllineamento"
        '
        'LabelGraficiLegendaForeColor
        '
        Me.LabelGraficiLegendaForeColor.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiLegendaForeColor, "LabelGraficiLegendaForeColor")
        Me.LabelGraficiLegendaForeColor.Name = "LabelGraficiLegendaForeColor"
        '
        'ComboBoxGraficiLegendaForeColor
        '
        Me.ComboBoxGraficiLegendaForeColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiLegendaForeColor.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiLegendaForeColor, "ComboBoxGraficiLegendaForeColor")
        Me.ComboBoxGraficiLegendaForeColor.Name = "ComboBoxGraficiLegendaForeColor"
        '
        'UpDownGraficiLegendaDimensioneFont
        '
        resources.ApplyResources(Me.UpDownGraficiLegendaDimensioneFont, "UpDownGraficiLegendaDimensioneFont")
        Me.UpDownGraficiLegendaDimensioneFont.Name = "UpDownGraficiLegendaDimensioneFont"
        '
        'LabelGraficiLegendaDimensioneFont
        '
        Me.LabelGraficiLegendaDimensioneFont.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiLegendaDimensioneFont, "LabelGraficiLegendaDimensioneFont")
        Me.LabelGraficiLegendaDimensioneFont.Name = "LabelGraficiLegendaDimensioneFont"
        '
        'LabelGraficiLegendaNomeFont
        '
        Me.LabelGraficiLegendaNomeFont.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiLegendaNomeFont, "LabelGraficiLegendaNomeFont")
        Me.LabelGraficiLegendaNomeFont.Name = "LabelGraficiLegendaNomeFont"
        '
        'ComboBoxGraficiLegendaNomeFont
        '
        Me.ComboBoxGraficiLegendaNomeFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiLegendaNomeFont.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiLegendaNomeFont, "ComboBoxGraficiLegendaNomeFont")
        Me.ComboBoxGraficiLegendaNomeFont.Name = "ComboBoxGraficiLegendaNomeFont"
        '
        'ComboBoxGraficiLegendaColoreOmbra
        '
        Me.ComboBoxGraficiLegendaColoreOmbra.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiLegendaColoreOmbra.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiLegendaColoreOmbra, "ComboBoxGraficiLegendaColoreOmbra")
        Me.ComboBoxGraficiLegendaColoreOmbra.Name = "ComboBoxGraficiLegendaColoreOmbra"
        '
        'LabelGraficiLegendaLarghezzaBordo
        '
        Me.LabelGraficiLegendaLarghezzaBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiLegendaLarghezzaBordo, "LabelGraficiLegendaLarghezzaBordo")
        Me.LabelGraficiLegendaLarghezzaBordo.Name = "LabelGraficiLegendaLarghezzaBordo"
        '
        'ComboBoxGraficiLegendaColoreBordo
        '
        Me.ComboBoxGraficiLegendaColoreBordo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiLegendaColoreBordo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiLegendaColoreBordo, "ComboBoxGraficiLegendaColoreBordo")
        Me.ComboBoxGraficiLegendaColoreBordo.Name = "ComboBoxGraficiLegendaColoreBordo"
        '
        'LabelGraficiLegendaColoreBordo
        '
        Me.LabelGraficiLegendaColoreBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiLegendaColoreBordo, "LabelGraficiLegendaColoreBordo")
        Me.LabelGraficiLegendaColoreBordo.Name = "LabelGraficiLegendaColoreBordo"
        '
        'LabelGraficiLegendaOmbraBordo
        '
        Me.LabelGraficiLegendaOmbraBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiLegendaOmbraBordo, "LabelGraficiLegendaOmbraBordo")
        Me.LabelGraficiLegendaOmbraBordo.Name = "LabelGraficiLegendaOmbraBordo"
        '
        'LabelGraficiLegendaMotivoSfondo
        '
        Me.LabelGraficiLegendaMotivoSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiLegendaMotivoSfondo, "LabelGraficiLegendaMotivoSfondo")
        Me.LabelGraficiLegendaMotivoSfondo.Name = "LabelGraficiLegendaMotivoSfondo"
        '
        'ComboBoxGraficiLegendaStileBordo
        '
        Me.ComboBoxGraficiLegendaStileBordo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiLegendaStileBordo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiLegendaStileBordo, "ComboBoxGraficiLegendaStileBordo")
        Me.ComboBoxGraficiLegendaStileBordo.Name = "ComboBoxGraficiLegendaStileBordo"
        '
        'LabelGraficiLegendaSecondoColoreSfondo
        '
        Me.LabelGraficiLegendaSecondoColoreSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiLegendaSecondoColoreSfondo, "LabelGraficiLegendaSecondoColoreSfondo")
        Me.LabelGraficiLegendaSecondoColoreSfondo.Name = "LabelGraficiLegendaSecondoColoreSfondo"
        '
        'ComboBoxGraficiLegendaSecondoColoreSfondo
        '
        Me.ComboBoxGraficiLegendaSecondoColoreSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiLegendaSecondoColoreSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiLegendaSecondoColoreSfondo, "ComboBoxGraficiLegendaSecondoColoreSfondo")
        Me.ComboBoxGraficiLegendaSecondoColoreSfondo.Name = "ComboBoxGraficiLegendaSecondoColoreSfondo"
        '
        'ComboBoxGraficiLegendaMotivoSfondo
        '
        Me.ComboBoxGraficiLegendaMotivoSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiLegendaMotivoSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiLegendaMotivoSfondo, "ComboBoxGraficiLegendaMotivoSfondo")
        Me.ComboBoxGraficiLegendaMotivoSfondo.Name = "ComboBoxGraficiLegendaMotivoSfondo"
        '
        'LabelGraficiLegendaStileBordo
        '
        Me.LabelGraficiLegendaStileBordo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiLegendaStileBordo, "LabelGraficiLegendaStileBordo")
        Me.LabelGraficiLegendaStileBordo.Name = "LabelGraficiLegendaStileBordo"
        '
        'LabelGraficiLegendaGradienteSfondo
        '
        Me.LabelGraficiLegendaGradienteSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiLegendaGradienteSfondo, "LabelGraficiLegendaGradienteSfondo")
        Me.LabelGraficiLegendaGradienteSfondo.Name = "LabelGraficiLegendaGradienteSfondo"
        '
        'LabelGraficiLegendaPrimoColoreSfondo
        '
        Me.LabelGraficiLegendaPrimoColoreSfondo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiLegendaPrimoColoreSfondo, "LabelGraficiLegendaPrimoColoreSfondo")
        Me.LabelGraficiLegendaPrimoColoreSfondo.Name = "LabelGraficiLegendaPrimoColoreSfondo"
        '
        'ComboBoxGraficiLegendaPrimoColoreSfondo
        '
        Me.ComboBoxGraficiLegendaPrimoColoreSfondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiLegendaPrimoColoreSfondo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiLegendaPrimoColoreSfondo, "ComboBoxGraficiLegendaPrimoColoreSfondo")
        Me.ComboBoxGraficiLegendaPrimoColoreSfondo.Name = "ComboBoxGraficiLegendaPrimoColoreSfondo"
        '
        'LabelGraficiLegendaColoreOmbra
        '
        Me.LabelGraficiLegendaColoreOmbra.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiLegendaColoreOmbra, "LabelGraficiLegendaColoreOmbra")
        Me.LabelGraficiLegendaColoreOmbra.Name = "LabelGraficiLegendaColoreOmbra"
        '
        'TabPageGraficiAsseX
        '
        Me.TabPageGraficiAsseX.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGraficiAsseX.Controls.Add(Me.UpDownGraficiAsseXFontTitoloDimensione)
        Me.TabPageGraficiAsseX.Controls.Add(Me.LabelGraficiAsseXFontTitoloDimensione)
        Me.TabPageGraficiAsseX.Controls.Add(Me.LabelGraficiAsseXFontTitoloColore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.ComboBoxGraficiAsseXFontTitoloColore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.LabelGraficiAsseXFontTitolo)
        Me.TabPageGraficiAsseX.Controls.Add(Me.ComboBoxGraficiAsseXFontTitolo)
        Me.TabPageGraficiAsseX.Controls.Add(Me.CheckBoxGraficiAsseXMostraTitoloAsse)
        Me.TabPageGraficiAsseX.Controls.Add(Me.ComboBoxGraficiAsseXStileGrigliaMinore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.UpDownGraficiAsseXSpessoreGrigliaMinore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.ComboBoxGraficiAsseXColoreGrigliaMinore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.ComboBoxGraficiAsseXStileGrigliaMaggiore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.UpDownGraficiAsseXSpessoreGrigliaMaggiore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.ComboBoxGraficiAsseXColoreGrigliaMaggiore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.LabelGraficiAsseXStileGrigliaMinore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.LabelGraficiAsseXSpessoreGrigliaMinore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.LabelGraficiAsseXColoreGrigliaMinore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.CheckBoxGraficiAsseXMostraGrigliaMinore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.LabelGraficiAsseXStileGrigliaMaggiore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.LabelGraficiAsseXSpessoreGrigliaMaggiore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.LabelGraficiAsseXColoreGrigliaMaggiore)
        Me.TabPageGraficiAsseX.Controls.Add(Me.CheckBoxGraficiAsseXMostraGrigliaMaggiore)
        resources.ApplyResources(Me.TabPageGraficiAsseX, "TabPageGraficiAsseX")
        Me.TabPageGraficiAsseX.Name = "TabPageGraficiAsseX"
        '
        'UpDownGraficiAsseXFontTitoloDimensione
        '
        resources.ApplyResources(Me.UpDownGraficiAsseXFontTitoloDimensione, "UpDownGraficiAsseXFontTitoloDimensione")
        Me.UpDownGraficiAsseXFontTitoloDimensione.Name = "UpDownGraficiAsseXFontTitoloDimensione"
        '
        'LabelGraficiAsseXFontTitoloDimensione
        '
        Me.LabelGraficiAsseXFontTitoloDimensione.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseXFontTitoloDimensione, "LabelGraficiAsseXFontTitoloDimensione")
        Me.LabelGraficiAsseXFontTitoloDimensione.Name = "LabelGraficiAsseXFontTitoloDimensione"
        '
        'LabelGraficiAsseXFontTitoloColore
        '
        Me.LabelGraficiAsseXFontTitoloColore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseXFontTitoloColore, "LabelGraficiAsseXFontTitoloColore")
        Me.LabelGraficiAsseXFontTitoloColore.Name = "LabelGraficiAsseXFontTitoloColore"
        '
        'ComboBoxGraficiAsseXFontTitoloColore
        '
        Me.ComboBoxGraficiAsseXFontTitoloColore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAsseXFontTitoloColore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAsseXFontTitoloColore, "ComboBoxGraficiAsseXFontTitoloColore")
        Me.ComboBoxGraficiAsseXFontTitoloColore.Name = "ComboBoxGraficiAsseXFontTitoloColore"
        '
        'LabelGraficiAsseXFontTitolo
        '
        Me.LabelGraficiAsseXFontTitolo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseXFontTitolo, "LabelGraficiAsseXFontTitolo")
        Me.LabelGraficiAsseXFontTitolo.Name = "LabelGraficiAsseXFontTitolo"
        '
        'ComboBoxGraficiAsseXFontTitolo
        '
        Me.ComboBoxGraficiAsseXFontTitolo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAsseXFontTitolo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAsseXFontTitolo, "ComboBoxGraficiAsseXFontTitolo")
        Me.ComboBoxGraficiAsseXFontTitolo.Name = "ComboBoxGraficiAsseXFontTitolo"
        '
        'CheckBoxGraficiAsseXMostraTitoloAsse
        '
        resources.ApplyResources(Me.CheckBoxGraficiAsseXMostraTitoloAsse, "CheckBoxGraficiAsseXMostraTitoloAsse")
        Me.CheckBoxGraficiAsseXMostraTitoloAsse.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxGraficiAsseXMostraTitoloAsse.Name = "CheckBoxGraficiAsseXMostraTitoloAsse"
        Me.CheckBoxGraficiAsseXMostraTitoloAsse.UseVisualStyleBackColor = False
        '
        'ComboBoxGraficiAsseXStileGrigliaMinore
        '
        Me.ComboBoxGraficiAsseXStileGrigliaMinore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAsseXStileGrigliaMinore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAsseXStileGrigliaMinore, "ComboBoxGraficiAsseXStileGrigliaMinore")
        Me.ComboBoxGraficiAsseXStileGrigliaMinore.Name = "ComboBoxGraficiAsseXStileGrigliaMinore"
        '
        'UpDownGraficiAsseXSpessoreGrigliaMinore
        '
        resources.ApplyResources(Me.UpDownGraficiAsseXSpessoreGrigliaMinore, "UpDownGraficiAsseXSpessoreGrigliaMinore")
        Me.UpDownGraficiAsseXSpessoreGrigliaMinore.Name = "UpDownGraficiAsseXSpessoreGrigliaMinore"
        '
        'ComboBoxGraficiAsseXColoreGrigliaMinore
        '
        Me.ComboBoxGraficiAsseXColoreGrigliaMinore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAsseXColoreGrigliaMinore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAsseXColoreGrigliaMinore, "ComboBoxGraficiAsseXColoreGrigliaMinore")
        Me.ComboBoxGraficiAsseXColoreGrigliaMinore.Name = "ComboBoxGraficiAsseXColoreGrigliaMinore"
        '
        'ComboBoxGraficiAsseXStileGrigliaMaggiore
        '
        Me.ComboBoxGraficiAsseXStileGrigliaMaggiore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAsseXStileGrigliaMaggiore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAsseXStileGrigliaMaggiore, "ComboBoxGraficiAsseXStileGrigliaMaggiore")
        Me.ComboBoxGraficiAsseXStileGrigliaMaggiore.Name = "ComboBoxGraficiAsseXStileGrigliaMaggiore"
        '
        'UpDownGraficiAsseXSpessoreGrigliaMaggiore
        '
        resources.ApplyResources(Me.UpDownGraficiAsseXSpessoreGrigliaMaggiore, "UpDownGraficiAsseXSpessoreGrigliaMaggiore")
        Me.UpDownGraficiAsseXSpessoreGrigliaMaggiore.Name = "UpDownGraficiAsseXSpessoreGrigliaMaggiore"
        '
        'ComboBoxGraficiAsseXColoreGrigliaMaggiore
        '
        Me.ComboBoxGraficiAsseXColoreGrigliaMaggiore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAsseXColoreGrigliaMaggiore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAsseXColoreGrigliaMaggiore, "ComboBoxGraficiAsseXColoreGrigliaMaggiore")
        Me.ComboBoxGraficiAsseXColoreGrigliaMaggiore.Name = "ComboBoxGraficiAsseXColoreGrigliaMaggiore"
        '
        'LabelGraficiAsseXStileGrigliaMinore
        '
        Me.LabelGraficiAsseXStileGrigliaMinore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseXStileGrigliaMinore, "LabelGraficiAsseXStileGrigliaMinore")
        Me.LabelGraficiAsseXStileGrigliaMinore.Name = "LabelGraficiAsseXStileGrigliaMinore"
        '
        'LabelGraficiAsseXSpessoreGrigliaMinore
        '
        Me.LabelGraficiAsseXSpessoreGrigliaMinore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseXSpessoreGrigliaMinore, "LabelGraficiAsseXSpessoreGrigliaMinore")
        Me.LabelGraficiAsseXSpessoreGrigliaMinore.Name = "LabelGraficiAsseXSpessoreGrigliaMinore"
        '
        'LabelGraficiAsseXColoreGrigliaMinore
        '
        Me.LabelGraficiAsseXColoreGrigliaMinore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseXColoreGrigliaMinore, "LabelGraficiAsseXColoreGrigliaMinore")
        Me.LabelGraficiAsseXColoreGrigliaMinore.Name = "LabelGraficiAsseXColoreGrigliaMinore"
        '
        'CheckBoxGraficiAsseXMostraGrigliaMinore
        '
        resources.ApplyResources(Me.CheckBoxGraficiAsseXMostraGrigliaMinore, "CheckBoxGraficiAsseXMostraGrigliaMinore")
        Me.CheckBoxGraficiAsseXMostraGrigliaMinore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxGraficiAsseXMostraGrigliaMinore.Name = "CheckBoxGraficiAsseXMostraGrigliaMinore"
        Me.CheckBoxGraficiAsseXMostraGrigliaMinore.UseVisualStyleBackColor = False
        '
        'LabelGraficiAsseXStileGrigliaMaggiore
        '
        Me.LabelGraficiAsseXStileGrigliaMaggiore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseXStileGrigliaMaggiore, "LabelGraficiAsseXStileGrigliaMaggiore")
        Me.LabelGraficiAsseXStileGrigliaMaggiore.Name = "LabelGraficiAsseXStileGrigliaMaggiore"
        '
        'LabelGraficiAsseXSpessoreGrigliaMaggiore
        '
        Me.LabelGraficiAsseXSpessoreGrigliaMaggiore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseXSpessoreGrigliaMaggiore, "LabelGraficiAsseXSpessoreGrigliaMaggiore")
        Me.LabelGraficiAsseXSpessoreGrigliaMaggiore.Name = "LabelGraficiAsseXSpessoreGrigliaMaggiore"
        '
        'LabelGraficiAsseXColoreGrigliaMaggiore
        '
        Me.LabelGraficiAsseXColoreGrigliaMaggiore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseXColoreGrigliaMaggiore, "LabelGraficiAsseXColoreGrigliaMaggiore")
        Me.LabelGraficiAsseXColoreGrigliaMaggiore.Name = "LabelGraficiAsseXColoreGrigliaMaggiore"
        '
        'CheckBoxGraficiAsseXMostraGrigliaMaggiore
        '
        resources.ApplyResources(Me.CheckBoxGraficiAsseXMostraGrigliaMaggiore, "CheckBoxGraficiAsseXMostraGrigliaMaggiore")
        Me.CheckBoxGraficiAsseXMostraGrigliaMaggiore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxGraficiAsseXMostraGrigliaMaggiore.Name = "CheckBoxGraficiAsseXMostraGrigliaMaggiore"
        Me.CheckBoxGraficiAsseXMostraGrigliaMaggiore.UseVisualStyleBackColor = False
        '
        'TabPageGraficiAsseY
        '
        Me.TabPageGraficiAsseY.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGraficiAsseY.Controls.Add(Me.UpDownGraficiAsseYFontTitoloDimensione)
        Me.TabPageGraficiAsseY.Controls.Add(Me.LabelGraficiAsseYFontTitoloDimensione)
        Me.TabPageGraficiAsseY.Controls.Add(Me.LabelGraficiAsseYFontTitoloColore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.ComboBoxGraficiAsseYFontTitoloColore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.LabelGraficiAsseYFontTitolo)
        Me.TabPageGraficiAsseY.Controls.Add(Me.ComboBoxGraficiAsseYFontTitolo)
        Me.TabPageGraficiAsseY.Controls.Add(Me.CheckBoxGraficiAsseYMostraTitoloAsse)
        Me.TabPageGraficiAsseY.Controls.Add(Me.ComboBoxGraficiAsseYStileGrigliaMinore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.UpDownGraficiAsseYSpessoreGrigliaMinore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.ComboBoxGraficiAsseYColoreGrigliaMinore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.ComboBoxGraficiAsseYStileGrigliaMaggiore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.UpDownGraficiAsseYSpessoreGrigliaMaggiore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.ComboBoxGraficiAsseYColoreGrigliaMaggiore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.LabelGraficiAsseYStileGrigliaMinore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.LabelGraficiAsseYSpessoreGrigliaMinore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.LabelGraficiAsseYColoreGrigliaMinore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.CheckBoxGraficiAsseYMostraGrigliaMinore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.LabelGraficiAsseYStileGrigliaMaggiore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.LabelGraficiAsseYSpessoreGrigliaMaggiore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.LabelGraficiAsseYColoreGrigliaMaggiore)
        Me.TabPageGraficiAsseY.Controls.Add(Me.CheckBoxGraficiAsseYMostraGrigliaMaggiore)
        resources.ApplyResources(Me.TabPageGraficiAsseY, "TabPageGraficiAsseY")
        Me.TabPageGraficiAsseY.Name = "TabPageGraficiAsseY"
        '
        'UpDownGraficiAsseYFontTitoloDimensione
        '
        resources.ApplyResources(Me.UpDownGraficiAsseYFontTitoloDimensione, "UpDownGraficiAsseYFontTitoloDimensione")
        Me.UpDownGraficiAsseYFontTitoloDimensione.Name = "UpDownGraficiAsseYFontTitoloDimensione"
        '
        'LabelGraficiAsseYFontTitoloDimensione
        '
        Me.LabelGraficiAsseYFontTitoloDimensione.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseYFontTitoloDimensione, "LabelGraficiAsseYFontTitoloDimensione")
        Me.LabelGraficiAsseYFontTitoloDimensione.Name = "LabelGraficiAsseYFontTitoloDimensione"
        '
        'LabelGraficiAsseYFontTitoloColore
        '
        Me.LabelGraficiAsseYFontTitoloColore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseYFontTitoloColore, "LabelGraficiAsseYFontTitoloColore")
        Me.LabelGraficiAsseYFontTitoloColore.Name = "LabelGraficiAsseYFontTitoloColore"
        '
        'ComboBoxGraficiAsseYFontTitoloColore
        '
        Me.ComboBoxGraficiAsseYFontTitoloColore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAsseYFontTitoloColore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAsseYFontTitoloColore, "ComboBoxGraficiAsseYFontTitoloColore")
        Me.ComboBoxGraficiAsseYFontTitoloColore.Name = "ComboBoxGraficiAsseYFontTitoloColore"
        '
        'LabelGraficiAsseYFontTitolo
        '
        Me.LabelGraficiAsseYFontTitolo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseYFontTitolo, "LabelGraficiAsseYFontTitolo")
        Me.LabelGraficiAsseYFontTitolo.Name = "LabelGraficiAsseYFontTitolo"
        '
        'ComboBoxGraficiAsseYFontTitolo
        '
        Me.ComboBoxGraficiAsseYFontTitolo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAsseYFontTitolo.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAsseYFontTitolo, "ComboBoxGraficiAsseYFontTitolo")
        Me.ComboBoxGraficiAsseYFontTitolo.Name = "ComboBoxGraficiAsseYFontTitolo"
        '
        'CheckBoxGraficiAsseYMostraTitoloAsse
        '
        resources.ApplyResources(Me.CheckBoxGraficiAsseYMostraTitoloAsse, "CheckBoxGraficiAsseYMostraTitoloAsse")
        Me.CheckBoxGraficiAsseYMostraTitoloAsse.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxGraficiAsseYMostraTitoloAsse.Name = "CheckBoxGraficiAsseYMostraTitoloAsse"
        Me.CheckBoxGraficiAsseYMostraTitoloAsse.UseVisualStyleBackColor = False
        '
        'ComboBoxGraficiAsseYStileGrigliaMinore
        '
        Me.ComboBoxGraficiAsseYStileGrigliaMinore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAsseYStileGrigliaMinore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAsseYStileGrigliaMinore, "ComboBoxGraficiAsseYStileGrigliaMinore")
        Me.ComboBoxGraficiAsseYStileGrigliaMinore.Name = "ComboBoxGraficiAsseYStileGrigliaMinore"
        '
        'UpDownGraficiAsseYSpessoreGrigliaMinore
        '
        resources.ApplyResources(Me.UpDownGraficiAsseYSpessoreGrigliaMinore, "UpDownGraficiAsseYSpessoreGrigliaMinore")
        Me.UpDownGraficiAsseYSpessoreGrigliaMinore.Name = "UpDownGraficiAsseYSpessoreGrigliaMinore"
        '
        'ComboBoxGraficiAsseYColoreGrigliaMinore
        '
        Me.ComboBoxGraficiAsseYColoreGrigliaMinore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAsseYColoreGrigliaMinore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAsseYColoreGrigliaMinore, "ComboBoxGraficiAsseYColoreGrigliaMinore")
        Me.ComboBoxGraficiAsseYColoreGrigliaMinore.Name = "ComboBoxGraficiAsseYColoreGrigliaMinore"
        '
        'ComboBoxGraficiAsseYStileGrigliaMaggiore
        '
        Me.ComboBoxGraficiAsseYStileGrigliaMaggiore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAsseYStileGrigliaMaggiore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAsseYStileGrigliaMaggiore, "ComboBoxGraficiAsseYStileGrigliaMaggiore")
        Me.ComboBoxGraficiAsseYStileGrigliaMaggiore.Name = "ComboBoxGraficiAsseYStileGrigliaMaggiore"
        '
        'UpDownGraficiAsseYSpessoreGrigliaMaggiore
        '
        resources.ApplyResources(Me.UpDownGraficiAsseYSpessoreGrigliaMaggiore, "UpDownGraficiAsseYSpessoreGrigliaMaggiore")
        Me.UpDownGraficiAsseYSpessoreGrigliaMaggiore.Name = "UpDownGraficiAsseYSpessoreGrigliaMaggiore"
        '
        'ComboBoxGraficiAsseYColoreGrigliaMaggiore
        '
        Me.ComboBoxGraficiAsseYColoreGrigliaMaggiore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiAsseYColoreGrigliaMaggiore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiAsseYColoreGrigliaMaggiore, "ComboBoxGraficiAsseYColoreGrigliaMaggiore")
        Me.ComboBoxGraficiAsseYColoreGrigliaMaggiore.Name = "ComboBoxGraficiAsseYColoreGrigliaMaggiore"
        '
        'LabelGraficiAsseYStileGrigliaMinore
        '
        Me.LabelGraficiAsseYStileGrigliaMinore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseYStileGrigliaMinore, "LabelGraficiAsseYStileGrigliaMinore")
        Me.LabelGraficiAsseYStileGrigliaMinore.Name = "LabelGraficiAsseYStileGrigliaMinore"
        '
        'LabelGraficiAsseYSpessoreGrigliaMinore
        '
        Me.LabelGraficiAsseYSpessoreGrigliaMinore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseYSpessoreGrigliaMinore, "LabelGraficiAsseYSpessoreGrigliaMinore")
        Me.LabelGraficiAsseYSpessoreGrigliaMinore.Name = "LabelGraficiAsseYSpessoreGrigliaMinore"
        '
        'LabelGraficiAsseYColoreGrigliaMinore
        '
        Me.LabelGraficiAsseYColoreGrigliaMinore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseYColoreGrigliaMinore, "LabelGraficiAsseYColoreGrigliaMinore")
        Me.LabelGraficiAsseYColoreGrigliaMinore.Name = "LabelGraficiAsseYColoreGrigliaMinore"
        '
        'CheckBoxGraficiAsseYMostraGrigliaMinore
        '
        resources.ApplyResources(Me.CheckBoxGraficiAsseYMostraGrigliaMinore, "CheckBoxGraficiAsseYMostraGrigliaMinore")
        Me.CheckBoxGraficiAsseYMostraGrigliaMinore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxGraficiAsseYMostraGrigliaMinore.Name = "CheckBoxGraficiAsseYMostraGrigliaMinore"
        Me.CheckBoxGraficiAsseYMostraGrigliaMinore.UseVisualStyleBackColor = False
        '
        'LabelGraficiAsseYStileGrigliaMaggiore
        '
        Me.LabelGraficiAsseYStileGrigliaMaggiore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseYStileGrigliaMaggiore, "LabelGraficiAsseYStileGrigliaMaggiore")
        Me.LabelGraficiAsseYStileGrigliaMaggiore.Name = "LabelGraficiAsseYStileGrigliaMaggiore"
        '
        'LabelGraficiAsseYSpessoreGrigliaMaggiore
        '
        Me.LabelGraficiAsseYSpessoreGrigliaMaggiore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseYSpessoreGrigliaMaggiore, "LabelGraficiAsseYSpessoreGrigliaMaggiore")
        Me.LabelGraficiAsseYSpessoreGrigliaMaggiore.Name = "LabelGraficiAsseYSpessoreGrigliaMaggiore"
        '
        'LabelGraficiAsseYColoreGrigliaMaggiore
        '
        Me.LabelGraficiAsseYColoreGrigliaMaggiore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiAsseYColoreGrigliaMaggiore, "LabelGraficiAsseYColoreGrigliaMaggiore")
        Me.LabelGraficiAsseYColoreGrigliaMaggiore.Name = "LabelGraficiAsseYColoreGrigliaMaggiore"
        '
        'CheckBoxGraficiAsseYMostraGrigliaMaggiore
        '
        resources.ApplyResources(Me.CheckBoxGraficiAsseYMostraGrigliaMaggiore, "CheckBoxGraficiAsseYMostraGrigliaMaggiore")
        Me.CheckBoxGraficiAsseYMostraGrigliaMaggiore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxGraficiAsseYMostraGrigliaMaggiore.Name = "CheckBoxGraficiAsseYMostraGrigliaMaggiore"
        Me.CheckBoxGraficiAsseYMostraGrigliaMaggiore.UseVisualStyleBackColor = False
        '
        'TabPageGraficiSerieBacklog
        '
        Me.TabPageGraficiSerieBacklog.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGraficiSerieBacklog.Controls.Add(Me.CheckBoxGraficiSerieBacklogMostraValori)
        Me.TabPageGraficiSerieBacklog.Controls.Add(Me.UpDownGraficiSerieBacklogTrasparenzaOmbra)
        Me.TabPageGraficiSerieBacklog.Controls.Add(Me.LabelGraficiSerieBacklogTrasparenzaOmbra)
        Me.TabPageGraficiSerieBacklog.Controls.Add(Me.UpDownGraficiSerieBacklogColoreLineaTrasparenza)
        Me.TabPageGraficiSerieBacklog.Controls.Add(Me.UpDownGraficiSerieBacklogOffsetOmbra)
        Me.TabPageGraficiSerieBacklog.Controls.Add(Me.LabelGraficiSerieBacklogOffsetOmbra)
        Me.TabPageGraficiSerieBacklog.Controls.Add(Me.LabelGraficiSerieBacklogColoreOmbra)
        Me.TabPageGraficiSerieBacklog.Controls.Add(Me.ComboBoxGraficiSerieBacklogColoreOmbra)
        Me.TabPageGraficiSerieBacklog.Controls.Add(Me.UpDownGraficiSerieBacklogSpessoreLinea)
        Me.TabPageGraficiSerieBacklog.Controls.Add(Me.LabelGraficiSerieBacklogSpessoreLinea)
        Me.TabPageGraficiSerieBacklog.Controls.Add(Me.LabelGraficiSerieBacklogColoreLinea)
        Me.TabPageGraficiSerieBacklog.Controls.Add(Me.ComboBoxGraficiSerieBacklogColoreLinea)
        Me.TabPageGraficiSerieBacklog.Controls.Add(Me.LabelGraficiSerieBacklogColoreLineaTrasparenza)
        resources.ApplyResources(Me.TabPageGraficiSerieBacklog, "TabPageGraficiSerieBacklog")
        Me.TabPageGraficiSerieBacklog.Name = "TabPageGraficiSerieBacklog"
        '
        'CheckBoxGraficiSerieBacklogMostraValori
        '
        resources.ApplyResources(Me.CheckBoxGraficiSerieBacklogMostraValori, "CheckBoxGraficiSerieBacklogMostraValori")
        Me.CheckBoxGraficiSerieBacklogMostraValori.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxGraficiSerieBacklogMostraValori.Name = "CheckBoxGraficiSerieBacklogMostraValori"
        Me.CheckBoxGraficiSerieBacklogMostraValori.UseVisualStyleBackColor = False
        '
        'UpDownGraficiSerieBacklogTrasparenzaOmbra
        '
        resources.ApplyResources(Me.UpDownGraficiSerieBacklogTrasparenzaOmbra, "UpDownGraficiSerieBacklogTrasparenzaOmbra")
        Me.UpDownGraficiSerieBacklogTrasparenzaOmbra.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.UpDownGraficiSerieBacklogTrasparenzaOmbra.Name = "UpDownGraficiSerieBacklogTrasparenzaOmbra"
        '
        'LabelGraficiSerieBacklogTrasparenzaOmbra
        '
        Me.LabelGraficiSerieBacklogTrasparenzaOmbra.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieBacklogTrasparenzaOmbra, "LabelGraficiSerieBacklogTrasparenzaOmbra")
        Me.LabelGraficiSerieBacklogTrasparenzaOmbra.Name = "LabelGraficiSerieBacklogTrasparenzaOmbra"
        '
        'UpDownGraficiSerieBacklogColoreLineaTrasparenza
        '
        resources.ApplyResources(Me.UpDownGraficiSerieBacklogColoreLineaTrasparenza, "UpDownGraficiSerieBacklogColoreLineaTrasparenza")
        Me.UpDownGraficiSerieBacklogColoreLineaTrasparenza.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.UpDownGraficiSerieBacklogColoreLineaTrasparenza.Name = "UpDownGraficiSerieBacklogColoreLineaTrasparenza"
        '
        'UpDownGraficiSerieBacklogOffsetOmbra
        '
        resources.ApplyResources(Me.UpDownGraficiSerieBacklogOffsetOmbra, "UpDownGraficiSerieBacklogOffsetOmbra")
        Me.UpDownGraficiSerieBacklogOffsetOmbra.Name = "UpDownGraficiSerieBacklogOffsetOmbra"
        '
        'LabelGraficiSerieBacklogOffsetOmbra
        '
        Me.LabelGraficiSerieBacklogOffsetOmbra.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieBacklogOffsetOmbra, "LabelGraficiSerieBacklogOffsetOmbra")
        Me.LabelGraficiSerieBacklogOffsetOmbra.Name = "LabelGraficiSerieBacklogOffsetOmbra"
        '
        'LabelGraficiSerieBacklogColoreOmbra
        '
        Me.LabelGraficiSerieBacklogColoreOmbra.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieBacklogColoreOmbra, "LabelGraficiSerieBacklogColoreOmbra")
        Me.LabelGraficiSerieBacklogColoreOmbra.Name = "LabelGraficiSerieBacklogColoreOmbra"
        '
        'ComboBoxGraficiSerieBacklogColoreOmbra
        '
        Me.ComboBoxGraficiSerieBacklogColoreOmbra.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSerieBacklogColoreOmbra.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSerieBacklogColoreOmbra, "ComboBoxGraficiSerieBacklogColoreOmbra")
        Me.ComboBoxGraficiSerieBacklogColoreOmbra.Name = "ComboBoxGraficiSerieBacklogColoreOmbra"
        '
        'UpDownGraficiSerieBacklogSpessoreLinea
        '
        resources.ApplyResources(Me.UpDownGraficiSerieBacklogSpessoreLinea, "UpDownGraficiSerieBacklogSpessoreLinea")
        Me.UpDownGraficiSerieBacklogSpessoreLinea.Name = "UpDownGraficiSerieBacklogSpessoreLinea"
        '
        'LabelGraficiSerieBacklogSpessoreLinea
        '
        Me.LabelGraficiSerieBacklogSpessoreLinea.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieBacklogSpessoreLinea, "LabelGraficiSerieBacklogSpessoreLinea")
        Me.LabelGraficiSerieBacklogSpessoreLinea.Name = "LabelGraficiSerieBacklogSpessoreLinea"
        '
        'LabelGraficiSerieBacklogColoreLinea
        '
        Me.LabelGraficiSerieBacklogColoreLinea.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieBacklogColoreLinea, "LabelGraficiSerieBacklogColoreLinea")
        Me.LabelGraficiSerieBacklogColoreLinea.Name = "LabelGraficiSerieBacklogColoreLinea"
        '
        'ComboBoxGraficiSerieBacklogColoreLinea
        '
        Me.ComboBoxGraficiSerieBacklogColoreLinea.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSerieBacklogColoreLinea.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSerieBacklogColoreLinea, "ComboBoxGraficiSerieBacklogColoreLinea")
        Me.ComboBoxGraficiSerieBacklogColoreLinea.Name = "ComboBoxGraficiSerieBacklogColoreLinea"
        '
        'LabelGraficiSerieBacklogColoreLineaTrasparenza
        '
        Me.LabelGraficiSerieBacklogColoreLineaTrasparenza.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieBacklogColoreLineaTrasparenza, "LabelGraficiSerieBacklogColoreLineaTrasparenza")
        Me.LabelGraficiSerieBacklogColoreLineaTrasparenza.Name = "LabelGraficiSerieBacklogColoreLineaTrasparenza"
        '
        'TabPageGraficiSerieSLA
        '
        Me.TabPageGraficiSerieSLA.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.LabelGraficiSerieSLADescrizioneOmbraTrasparenza)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.UpDownGraficiSerieSLAOmbraTrasparenza)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.CheckBoxAreaDisegno3DRaggruppaValori)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.LabelGraficiSerieSLADescrizioneTicketSospesiTrasparenza)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.UpDownGraficiSerieSLATicketSospesiTrasparenza)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoTrasparenza)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.LabelGraficiSerieSLADescrizioneTicketSLAMinimoTrasparenza)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.UpDownGraficiSerieSLATicketSLAMinimoTrasparenza)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.LabelGraficiSerieSLADescrizioneTicketTuttiTrasparenza)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.UpDownGraficiSerieSLATicketTuttiTrasparenza)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.LabelGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.ComboBoxGraficiSerieSLAOmbraColore)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.ComboBoxGraficiSerieSLATicketSLAMinimoColore)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.LabelGraficiSerieSLADescrizioneTicketSLAMinimoColore)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.CheckBoxGraficiSerieSLAMostraColonneComeCilindri)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.UpDownGraficiSerieSLAOmbraOffset)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.LabelGraficiSerieSLADescrizioneOmbraColore)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.LabelGraficiSerieSLADescrizioneTicketSospesiColore)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.ComboBoxGraficiSerieSLATicketSospesiColore)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.LabelGraficiSerieSLADescrizioneTicketElaboratiFuoriTempoColore)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.ComboBoxGraficiSerieSLATicketElaboratiInTempoColore)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoColore)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.LabelGraficiSerieSLADescrizioneTicketTuttiColore)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.ComboBoxGraficiSerieSLATicketTuttiColore)
        Me.TabPageGraficiSerieSLA.Controls.Add(Me.LabelGraficiSerieSLADescrizioneOmbraOffset)
        resources.ApplyResources(Me.TabPageGraficiSerieSLA, "TabPageGraficiSerieSLA")
        Me.TabPageGraficiSerieSLA.Name = "TabPageGraficiSerieSLA"
        '
        'CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D
        '
        resources.ApplyResources(Me.CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D, "CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D")
        Me.CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D.Name = "CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D"
        Me.CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D.UseVisualStyleBackColor = False
        '
        'LabelGraficiSerieSLADescrizioneOmbraTrasparenza
        '
        Me.LabelGraficiSerieSLADescrizioneOmbraTrasparenza.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieSLADescrizioneOmbraTrasparenza, "LabelGraficiSerieSLADescrizioneOmbraTrasparenza")
        Me.LabelGraficiSerieSLADescrizioneOmbraTrasparenza.Name = "LabelGraficiSerieSLADescrizioneOmbraTrasparenza"
        '
        'UpDownGraficiSerieSLAOmbraTrasparenza
        '
        resources.ApplyResources(Me.UpDownGraficiSerieSLAOmbraTrasparenza, "UpDownGraficiSerieSLAOmbraTrasparenza")
        Me.UpDownGraficiSerieSLAOmbraTrasparenza.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.UpDownGraficiSerieSLAOmbraTrasparenza.Name = "UpDownGraficiSerieSLAOmbraTrasparenza"
        '
        'CheckBoxAreaDisegno3DRaggruppaValori
        '
        resources.ApplyResources(Me.CheckBoxAreaDisegno3DRaggruppaValori, "CheckBoxAreaDisegno3DRaggruppaValori")
        Me.CheckBoxAreaDisegno3DRaggruppaValori.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxAreaDisegno3DRaggruppaValori.Name = "CheckBoxAreaDisegno3DRaggruppaValori"
        Me.CheckBoxAreaDisegno3DRaggruppaValori.UseVisualStyleBackColor = False
        '
        'LabelGraficiSerieSLADescrizioneTicketSospesiTrasparenza
        '
        Me.LabelGraficiSerieSLADescrizioneTicketSospesiTrasparenza.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieSLADescrizioneTicketSospesiTrasparenza, "LabelGraficiSerieSLADescrizioneTicketSospesiTrasparenza")
        Me.LabelGraficiSerieSLADescrizioneTicketSospesiTrasparenza.Name = "LabelGraficiSerieSLADescrizioneTicketSospesiTrasparenza"
        '
        'UpDownGraficiSerieSLATicketSospesiTrasparenza
        '
        resources.ApplyResources(Me.UpDownGraficiSerieSLATicketSospesiTrasparenza, "UpDownGraficiSerieSLATicketSospesiTrasparenza")
        Me.UpDownGraficiSerieSLATicketSospesiTrasparenza.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.UpDownGraficiSerieSLATicketSospesiTrasparenza.Name = "UpDownGraficiSerieSLATicketSospesiTrasparenza"
        '
        'LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoTrasparenza
        '
        Me.LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoTrasparenza.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoTrasparenza, "LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoTrasparenza")
        Me.LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoTrasparenza.Name = "LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoTrasparenza"
        '
        'UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza
        '
        resources.ApplyResources(Me.UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza, "UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza")
        Me.UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza.Name = "UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza"
        '
        'LabelGraficiSerieSLADescrizioneTicketSLAMinimoTrasparenza
        '
        Me.LabelGraficiSerieSLADescrizioneTicketSLAMinimoTrasparenza.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieSLADescrizioneTicketSLAMinimoTrasparenza, "LabelGraficiSerieSLADescrizioneTicketSLAMinimoTrasparenza")
        Me.LabelGraficiSerieSLADescrizioneTicketSLAMinimoTrasparenza.Name = "LabelGraficiSerieSLADescrizioneTicketSLAMinimoTrasparenza"
        '
        'UpDownGraficiSerieSLATicketSLAMinimoTrasparenza
        '
        resources.ApplyResources(Me.UpDownGraficiSerieSLATicketSLAMinimoTrasparenza, "UpDownGraficiSerieSLATicketSLAMinimoTrasparenza")
        Me.UpDownGraficiSerieSLATicketSLAMinimoTrasparenza.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.UpDownGraficiSerieSLATicketSLAMinimoTrasparenza.Name = "UpDownGraficiSerieSLATicketSLAMinimoTrasparenza"
        '
        'LabelGraficiSerieSLADescrizioneTicketTuttiTrasparenza
        '
        Me.LabelGraficiSerieSLADescrizioneTicketTuttiTrasparenza.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieSLADescrizioneTicketTuttiTrasparenza, "LabelGraficiSerieSLADescrizioneTicketTuttiTrasparenza")
        Me.LabelGraficiSerieSLADescrizioneTicketTuttiTrasparenza.Name = "LabelGraficiSerieSLADescrizioneTicketTuttiTrasparenza"
        '
        'UpDownGraficiSerieSLATicketTuttiTrasparenza
        '
        resources.ApplyResources(Me.UpDownGraficiSerieSLATicketTuttiTrasparenza, "UpDownGraficiSerieSLATicketTuttiTrasparenza")
        Me.UpDownGraficiSerieSLATicketTuttiTrasparenza.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.UpDownGraficiSerieSLATicketTuttiTrasparenza.Name = "UpDownGraficiSerieSLATicketTuttiTrasparenza"
        '
        'LabelGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza
        '
        Me.LabelGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza, "LabelGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza")
        Me.LabelGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza.Name = "LabelGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza"
        '
        'UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza
        '
        resources.ApplyResources(Me.UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza, "UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza")
        Me.UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza.Name = "UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza"
        '
        'ComboBoxGraficiSerieSLAOmbraColore
        '
        Me.ComboBoxGraficiSerieSLAOmbraColore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSerieSLAOmbraColore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSerieSLAOmbraColore, "ComboBoxGraficiSerieSLAOmbraColore")
        Me.ComboBoxGraficiSerieSLAOmbraColore.Name = "ComboBoxGraficiSerieSLAOmbraColore"
        '
        'ComboBoxGraficiSerieSLATicketSLAMinimoColore
        '
        Me.ComboBoxGraficiSerieSLATicketSLAMinimoColore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSerieSLATicketSLAMinimoColore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSerieSLATicketSLAMinimoColore, "ComboBoxGraficiSerieSLATicketSLAMinimoColore")
        Me.ComboBoxGraficiSerieSLATicketSLAMinimoColore.Name = "ComboBoxGraficiSerieSLATicketSLAMinimoColore"
        '
        'LabelGraficiSerieSLADescrizioneTicketSLAMinimoColore
        '
        Me.LabelGraficiSerieSLADescrizioneTicketSLAMinimoColore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieSLADescrizioneTicketSLAMinimoColore, "LabelGraficiSerieSLADescrizioneTicketSLAMinimoColore")
        Me.LabelGraficiSerieSLADescrizioneTicketSLAMinimoColore.Name = "LabelGraficiSerieSLADescrizioneTicketSLAMinimoColore"
        '
        'CheckBoxGraficiSerieSLAMostraColonneComeCilindri
        '
        resources.ApplyResources(Me.CheckBoxGraficiSerieSLAMostraColonneComeCilindri, "CheckBoxGraficiSerieSLAMostraColonneComeCilindri")
        Me.CheckBoxGraficiSerieSLAMostraColonneComeCilindri.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxGraficiSerieSLAMostraColonneComeCilindri.Name = "CheckBoxGraficiSerieSLAMostraColonneComeCilindri"
        Me.CheckBoxGraficiSerieSLAMostraColonneComeCilindri.UseVisualStyleBackColor = False
        '
        'UpDownGraficiSerieSLAOmbraOffset
        '
        resources.ApplyResources(Me.UpDownGraficiSerieSLAOmbraOffset, "UpDownGraficiSerieSLAOmbraOffset")
        Me.UpDownGraficiSerieSLAOmbraOffset.Name = "UpDownGraficiSerieSLAOmbraOffset"
        '
        'LabelGraficiSerieSLADescrizioneOmbraColore
        '
        Me.LabelGraficiSerieSLADescrizioneOmbraColore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieSLADescrizioneOmbraColore, "LabelGraficiSerieSLADescrizioneOmbraColore")
        Me.LabelGraficiSerieSLADescrizioneOmbraColore.Name = "LabelGraficiSerieSLADescrizioneOmbraColore"
        '
        'LabelGraficiSerieSLADescrizioneTicketSospesiColore
        '
        Me.LabelGraficiSerieSLADescrizioneTicketSospesiColore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieSLADescrizioneTicketSospesiColore, "LabelGraficiSerieSLADescrizioneTicketSospesiColore")
        Me.LabelGraficiSerieSLADescrizioneTicketSospesiColore.Name = "LabelGraficiSerieSLADescrizioneTicketSospesiColore"
        '
        'ComboBoxGraficiSerieSLATicketSospesiColore
        '
        Me.ComboBoxGraficiSerieSLATicketSospesiColore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSerieSLATicketSospesiColore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSerieSLATicketSospesiColore, "ComboBoxGraficiSerieSLATicketSospesiColore")
        Me.ComboBoxGraficiSerieSLATicketSospesiColore.Name = "ComboBoxGraficiSerieSLATicketSospesiColore"
        '
        'LabelGraficiSerieSLADescrizioneTicketElaboratiFuoriTempoColore
        '
        Me.LabelGraficiSerieSLADescrizioneTicketElaboratiFuoriTempoColore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieSLADescrizioneTicketElaboratiFuoriTempoColore, "LabelGraficiSerieSLADescrizioneTicketElaboratiFuoriTempoColore")
        Me.LabelGraficiSerieSLADescrizioneTicketElaboratiFuoriTempoColore.Name = "LabelGraficiSerieSLADescrizioneTicketElaboratiFuoriTempoColore"
        '
        'ComboBoxGraficiSerieSLATicketElaboratiInTempoColore
        '
        Me.ComboBoxGraficiSerieSLATicketElaboratiInTempoColore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSerieSLATicketElaboratiInTempoColore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSerieSLATicketElaboratiInTempoColore, "ComboBoxGraficiSerieSLATicketElaboratiInTempoColore")
        Me.ComboBoxGraficiSerieSLATicketElaboratiInTempoColore.Name = "ComboBoxGraficiSerieSLATicketElaboratiInTempoColore"
        '
        'LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoColore
        '
        Me.LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoColore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoColore, "LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoColore")
        Me.LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoColore.Name = "LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoColore"
        '
        'ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore
        '
        Me.ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore, "ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore")
        Me.ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore.Name = "ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore"
        '
        'LabelGraficiSerieSLADescrizioneTicketTuttiColore
        '
        Me.LabelGraficiSerieSLADescrizioneTicketTuttiColore.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieSLADescrizioneTicketTuttiColore, "LabelGraficiSerieSLADescrizioneTicketTuttiColore")
        Me.LabelGraficiSerieSLADescrizioneTicketTuttiColore.Name = "LabelGraficiSerieSLADescrizioneTicketTuttiColore"
        '
        'ComboBoxGraficiSerieSLATicketTuttiColore
        '
        Me.ComboBoxGraficiSerieSLATicketTuttiColore.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSerieSLATicketTuttiColore.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSerieSLATicketTuttiColore, "ComboBoxGraficiSerieSLATicketTuttiColore")
        Me.ComboBoxGraficiSerieSLATicketTuttiColore.Name = "ComboBoxGraficiSerieSLATicketTuttiColore"
        '
        'LabelGraficiSerieSLADescrizioneOmbraOffset
        '
        Me.LabelGraficiSerieSLADescrizioneOmbraOffset.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieSLADescrizioneOmbraOffset, "LabelGraficiSerieSLADescrizioneOmbraOffset")
        Me.LabelGraficiSerieSLADescrizioneOmbraOffset.Name = "LabelGraficiSerieSLADescrizioneOmbraOffset"
        '
        'TabPageGraficiSerieComposizione
        '
        Me.TabPageGraficiSerieComposizione.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageGraficiSerieComposizione.Controls.Add(Me.TextBoxGraficiSerieComposizioneFormatoValorePercentuale)
        Me.TabPageGraficiSerieComposizione.Controls.Add(Me.CheckBoxGraficiSerieComposizioneMostraValori)
        Me.TabPageGraficiSerieComposizione.Controls.Add(Me.LabelGraficiSerieComposizioneFormatoPercentuale)
        Me.TabPageGraficiSerieComposizione.Controls.Add(Me.CheckBoxGraficiSerieComposizioneMostraValoriPercentuali)
        Me.TabPageGraficiSerieComposizione.Controls.Add(Me.CheckBoxGraficiSerieComposizioneEtichetteEsterne)
        Me.TabPageGraficiSerieComposizione.Controls.Add(Me.CheckBoxGraficiSerieComposizioneMostraEtichette)
        Me.TabPageGraficiSerieComposizione.Controls.Add(Me.LabelGraficiSerieComposizioneSchemaColori)
        Me.TabPageGraficiSerieComposizione.Controls.Add(Me.ComboBoxGraficiSerieComposizioneSchemaColori)
        resources.ApplyResources(Me.TabPageGraficiSerieComposizione, "TabPageGraficiSerieComposizione")
        Me.TabPageGraficiSerieComposizione.Name = "TabPageGraficiSerieComposizione"
        '
        'TextBoxGraficiSerieComposizioneFormatoValorePercentuale
        '
        resources.ApplyResources(Me.TextBoxGraficiSerieComposizioneFormatoValorePercentuale, "TextBoxGraficiSerieComposizioneFormatoValorePercentuale")
        Me.TextBoxGraficiSerieComposizioneFormatoValorePercentuale.Name = "TextBoxGraficiSerieComposizioneFormatoValorePercentuale"
        '
        'CheckBoxGraficiSerieComposizioneMostraValori
        '
        resources.ApplyResources(Me.CheckBoxGraficiSerieComposizioneMostraValori, "CheckBoxGraficiSerieComposizioneMostraValori")
        Me.CheckBoxGraficiSerieComposizioneMostraValori.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxGraficiSerieComposizioneMostraValori.Name = "CheckBoxGraficiSerieComposizioneMostraValori"
        Me.CheckBoxGraficiSerieComposizioneMostraValori.UseVisualStyleBackColor = False
        '
        'LabelGraficiSerieComposizioneFormatoPercentuale
        '
        Me.LabelGraficiSerieComposizioneFormatoPercentuale.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieComposizioneFormatoPercentuale, "LabelGraficiSerieComposizioneFormatoPercentuale")
        Me.LabelGraficiSerieComposizioneFormatoPercentuale.Name = "LabelGraficiSerieComposizioneFormatoPercentuale"
        '
        'CheckBoxGraficiSerieComposizioneMostraValoriPercentuali
        '
        Me.CheckBoxGraficiSerieComposizioneMostraValoriPercentuali.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.CheckBoxGraficiSerieComposizioneMostraValoriPercentuali, "CheckBoxGraficiSerieComposizioneMostraValoriPercentuali")
        Me.CheckBoxGraficiSerieComposizioneMostraValoriPercentuali.Name = "CheckBoxGraficiSerieComposizioneMostraValoriPercentuali"
        Me.CheckBoxGraficiSerieComposizioneMostraValoriPercentuali.UseVisualStyleBackColor = False
        '
        'CheckBoxGraficiSerieComposizioneEtichetteEsterne
        '
        resources.ApplyResources(Me.CheckBoxGraficiSerieComposizioneEtichetteEsterne, "CheckBoxGraficiSerieComposizioneEtichetteEsterne")
        Me.CheckBoxGraficiSerieComposizioneEtichetteEsterne.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxGraficiSerieComposizioneEtichetteEsterne.Name = "CheckBoxGraficiSerieComposizioneEtichetteEsterne"
        Me.CheckBoxGraficiSerieComposizioneEtichetteEsterne.UseVisualStyleBackColor = False
        '
        'CheckBoxGraficiSerieComposizioneMostraEtichette
        '
        resources.ApplyResources(Me.CheckBoxGraficiSerieComposizioneMostraEtichette, "CheckBoxGraficiSerieComposizioneMostraEtichette")
        Me.CheckBoxGraficiSerieComposizioneMostraEtichette.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        Me.CheckBoxGraficiSerieComposizioneMostraEtichette.Name = "CheckBoxGraficiSerieComposizioneMostraEtichette"
        Me.CheckBoxGraficiSerieComposizioneMostraEtichette.UseVisualStyleBackColor = False
        '
        'LabelGraficiSerieComposizioneSchemaColori
        '
        Me.LabelGraficiSerieComposizioneSchemaColori.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelGraficiSerieComposizioneSchemaColori, "LabelGraficiSerieComposizioneSchemaColori")
        Me.LabelGraficiSerieComposizioneSchemaColori.Name = "LabelGraficiSerieComposizioneSchemaColori"
        '
        'ComboBoxGraficiSerieComposizioneSchemaColori
        '
        Me.ComboBoxGraficiSerieComposizioneSchemaColori.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxGraficiSerieComposizioneSchemaColori.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxGraficiSerieComposizioneSchemaColori, "ComboBoxGraficiSerieComposizioneSchemaColori")
        Me.ComboBoxGraficiSerieComposizioneSchemaColori.Name = "ComboBoxGraficiSerieComposizioneSchemaColori"
        '
        'GraficoEsempio
        '
        ChartArea1.Name = "AreaDisegno"
        Me.GraficoEsempio.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legenda"
        Me.GraficoEsempio.Legends.Add(Legend1)
        resources.ApplyResources(Me.GraficoEsempio, "GraficoEsempio")
        Me.GraficoEsempio.Name = "GraficoEsempio"
        Series1.BorderWidth = 3
        Series1.ChartArea = "AreaDisegno"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series1.Color = System.Drawing.Color.Red
        Series1.LabelBorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.NotSet
        Series1.Legend = "Legenda"
        Series1.Name = "Serie"
        Series1.ShadowOffset = 4
        Me.GraficoEsempio.Series.Add(Series1)
        '
        'TabPageAvanzate
        '
        Me.TabPageAvanzate.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageAvanzate.Controls.Add(Me.GroupBoxAggiornamenti)
        Me.TabPageAvanzate.Controls.Add(Me.GroupBoxFormati)
        Me.TabPageAvanzate.Controls.Add(Me.GroupBoxConnessioni)
        resources.ApplyResources(Me.TabPageAvanzate, "TabPageAvanzate")
        Me.TabPageAvanzate.Name = "TabPageAvanzate"
        '
        'GroupBoxAggiornamenti
        '
        Me.GroupBoxAggiornamenti.Controls.Add(Me.CheckBoxEseguiAutomaticUpdatesInAvvio)
        resources.ApplyResources(Me.GroupBoxAggiornamenti, "GroupBoxAggiornamenti")
        Me.GroupBoxAggiornamenti.Name = "GroupBoxAggiornamenti"
        Me.GroupBoxAggiornamenti.TabStop = False
        '
        'CheckBoxEseguiAutomaticUpdatesInAvvio
        '
        resources.ApplyResources(Me.CheckBoxEseguiAutomaticUpdatesInAvvio, "CheckBoxEseguiAutomaticUpdatesInAvvio")
        Me.CheckBoxEseguiAutomaticUpdatesInAvvio.Name = "CheckBoxEseguiAutomaticUpdatesInAvvio"
        Me.CheckBoxEseguiAutomaticUpdatesInAvvio.UseVisualStyleBackColor = True
        '
        'GroupBoxFormati
        '
        Me.GroupBoxFormati.Controls.Add(Me.LabelFormatoIntervalloBreve)
        Me.GroupBoxFormati.Controls.Add(Me.LabelFormatoIntervalloLungo)
        Me.GroupBoxFormati.Controls.Add(Me.TextBoxFormatoIntervalloBreve)
        Me.GroupBoxFormati.Controls.Add(Me.TextBoxFormatoIntervalloLungo)
        Me.GroupBoxFormati.Controls.Add(Me.ComboBoxSceltaLingua)
        Me.GroupBoxFormati.Controls.Add(Me.LabelFormatoDataOraLunga)
        Me.GroupBoxFormati.Controls.Add(Me.LabelSceltaLingua)
        Me.GroupBoxFormati.Controls.Add(Me.TextBoxFormatoDataBreve)
        Me.GroupBoxFormati.Controls.Add(Me.LabelFormatoDataOraBreve)
        Me.GroupBoxFormati.Controls.Add(Me.LabelFormatoDataBreve)
        Me.GroupBoxFormati.Controls.Add(Me.TextBoxFormatoDataOraBreve)
        Me.GroupBoxFormati.Controls.Add(Me.TextBoxFormatoDataLunga)
        Me.GroupBoxFormati.Controls.Add(Me.TextBoxFormatoDataOraLunga)
        Me.GroupBoxFormati.Controls.Add(Me.LabelFormatoDataLunga)
        resources.ApplyResources(Me.GroupBoxFormati, "GroupBoxFormati")
        Me.GroupBoxFormati.Name = "GroupBoxFormati"
        Me.GroupBoxFormati.TabStop = False
        '
        'LabelFormatoIntervalloBreve
        '
        Me.LabelFormatoIntervalloBreve.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelFormatoIntervalloBreve, "LabelFormatoIntervalloBreve")
        Me.LabelFormatoIntervalloBreve.Name = "LabelFormatoIntervalloBreve"
        '
        'LabelFormatoIntervalloLungo
        '
        Me.LabelFormatoIntervalloLungo.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelFormatoIntervalloLungo, "LabelFormatoIntervalloLungo")
        Me.LabelFormatoIntervalloLungo.Name = "LabelFormatoIntervalloLungo"
        '
        'TextBoxFormatoIntervalloBreve
        '
        resources.ApplyResources(Me.TextBoxFormatoIntervalloBreve, "TextBoxFormatoIntervalloBreve")
        Me.TextBoxFormatoIntervalloBreve.Name = "TextBoxFormatoIntervalloBreve"
        '
        'TextBoxFormatoIntervalloLungo
        '
        resources.ApplyResources(Me.TextBoxFormatoIntervalloLungo, "TextBoxFormatoIntervalloLungo")
        Me.TextBoxFormatoIntervalloLungo.Name = "TextBoxFormatoIntervalloLungo"
        '
        'ComboBoxSceltaLingua
        '
        Me.ComboBoxSceltaLingua.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSceltaLingua.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxSceltaLingua, "ComboBoxSceltaLingua")
        Me.ComboBoxSceltaLingua.Name = "ComboBoxSceltaLingua"
        '
        'LabelFormatoDataOraLunga
        '
        Me.LabelFormatoDataOraLunga.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelFormatoDataOraLunga, "LabelFormatoDataOraLunga")
        Me.LabelFormatoDataOraLunga.Name = "LabelFormatoDataOraLunga"
        '
        'LabelSceltaLingua
        '
        Me.LabelSceltaLingua.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelSceltaLingua, "LabelSceltaLingua")
        Me.LabelSceltaLingua.Name = "LabelSceltaLingua"
        '
        'TextBoxFormatoDataBreve
        '
        resources.ApplyResources(Me.TextBoxFormatoDataBreve, "TextBoxFormatoDataBreve")
        Me.TextBoxFormatoDataBreve.Name = "TextBoxFormatoDataBreve"
        '
        'LabelFormatoDataOraBreve
        '
        Me.LabelFormatoDataOraBreve.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelFormatoDataOraBreve, "LabelFormatoDataOraBreve")
        Me.LabelFormatoDataOraBreve.Name = "LabelFormatoDataOraBreve"
        '
        'LabelFormatoDataBreve
        '
        Me.LabelFormatoDataBreve.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelFormatoDataBreve, "LabelFormatoDataBreve")
        Me.LabelFormatoDataBreve.Name = "LabelFormatoDataBreve"
        '
        'TextBoxFormatoDataOraBreve
        '
        resources.ApplyResources(Me.TextBoxFormatoDataOraBreve, "TextBoxFormatoDataOraBreve")
        Me.TextBoxFormatoDataOraBreve.Name = "TextBoxFormatoDataOraBreve"
        '
        'TextBoxFormatoDataLunga
        '
        resources.ApplyResources(Me.TextBoxFormatoDataLunga, "TextBoxFormatoDataLunga")
        Me.TextBoxFormatoDataLunga.Name = "TextBoxFormatoDataLunga"
        '
        'TextBoxFormatoDataOraLunga
        '
        resources.ApplyResources(Me.TextBoxFormatoDataOraLunga, "TextBoxFormatoDataOraLunga")
        Me.TextBoxFormatoDataOraLunga.Name = "TextBoxFormatoDataOraLunga"
        '
        'LabelFormatoDataLunga
        '
        Me.LabelFormatoDataLunga.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelFormatoDataLunga, "LabelFormatoDataLunga")
        Me.LabelFormatoDataLunga.Name = "LabelFormatoDataLunga"
        '
        'GroupBoxConnessioni
        '
        Me.GroupBoxConnessioni.Controls.Add(Me.AlberoConnessioni)
        Me.GroupBoxConnessioni.Controls.Add(Me.ButtonSpostaConnessioneInAlto)
        Me.GroupBoxConnessioni.Controls.Add(Me.ButtonSpostaConnessioneInBasso)
        Me.GroupBoxConnessioni.Controls.Add(Me.ButtonSalva)
        Me.GroupBoxConnessioni.Controls.Add(Me.LabelConnectionTimeOut)
        Me.GroupBoxConnessioni.Controls.Add(Me.UpDownConnectionTimeOut)
        resources.ApplyResources(Me.GroupBoxConnessioni, "GroupBoxConnessioni")
        Me.GroupBoxConnessioni.Name = "GroupBoxConnessioni"
        Me.GroupBoxConnessioni.TabStop = False
        '
        'AlberoConnessioni
        '
        Me.AlberoConnessioni.HideSelection = False
        resources.ApplyResources(Me.AlberoConnessioni, "AlberoConnessioni")
        Me.AlberoConnessioni.Name = "AlberoConnessioni"
        '
        'ButtonSpostaConnessioneInAlto
        '
        resources.ApplyResources(Me.ButtonSpostaConnessioneInAlto, "ButtonSpostaConnessioneInAlto")
        Me.ButtonSpostaConnessioneInAlto.ImageList = Me.ImageListBottoniPiccoli
        Me.ButtonSpostaConnessioneInAlto.Name = "ButtonSpostaConnessioneInAlto"
        Me.ButtonSpostaConnessioneInAlto.UseVisualStyleBackColor = True
        '
        'ButtonSpostaConnessioneInBasso
        '
        resources.ApplyResources(Me.ButtonSpostaConnessioneInBasso, "ButtonSpostaConnessioneInBasso")
        Me.ButtonSpostaConnessioneInBasso.ImageList = Me.ImageListBottoniPiccoli
        Me.ButtonSpostaConnessioneInBasso.Name = "ButtonSpostaConnessioneInBasso"
        Me.ButtonSpostaConnessioneInBasso.UseVisualStyleBackColor = True
        '
        'ButtonSalva
        '
        resources.ApplyResources(Me.ButtonSalva, "ButtonSalva")
        Me.ButtonSalva.ImageList = Me.ImageListBottoniPiccoli
        Me.ButtonSalva.Name = "ButtonSalva"
        '
        'LabelConnectionTimeOut
        '
        Me.LabelConnectionTimeOut.BackColor = System.Drawing.Color.FromArgb(255, 128, 128)
        resources.ApplyResources(Me.LabelConnectionTimeOut, "LabelConnectionTimeOut")
        Me.LabelConnectionTimeOut.Name = "LabelConnectionTimeOut"
        '
        'UpDownConnectionTimeOut
        '
        resources.ApplyResources(Me.UpDownConnectionTimeOut, "UpDownConnectionTimeOut")
        Me.UpDownConnectionTimeOut.Maximum = New Decimal(New Integer() {32000, 0, 0, 0})
        Me.UpDownConnectionTimeOut.Minimum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.UpDownConnectionTimeOut.Name = "UpDownConnectionTimeOut"
        Me.UpDownConnectionTimeOut.Value = New Decimal(New Integer() {60, 0, 0, 0})
        '
        'FormOpzioni
        '
        Me.AcceptButton = Me.ButtonImposta
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.ButtonHelp)
        Me.Controls.Add(Me.ButtonAnnulla)
        Me.Controls.Add(Me.ButtonImposta)
        Me.Controls.Add(Me.TabControlOpzioni)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOpzioni"
        Me.ShowInTaskbar = False
        Me.TabControlOpzioni.ResumeLayout(False)
        Me.TabPageOggetti.ResumeLayout(False)
        Me.GroupBoxPercorsoQueryPersonalizzate.ResumeLayout(False)
        Me.GroupBoxPercorsoQueryPersonalizzate.PerformLayout()
        CType(Me.NumericUpDownNumeroMassimoQueryPersonalizzate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxLimiteCreazioneOggetti.ResumeLayout(False)
        CType(Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxOrdinamentoNellaStruttura.ResumeLayout(False)
        Me.GroupBoxOrdinamentoNellaStruttura.PerformLayout()
        Me.TabPageRemoteControl.ResumeLayout(False)
        CType(Me.PictureBoxIconaStandard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGrafici.ResumeLayout(False)
        Me.TabPageGrafici.PerformLayout()
        Me.TabControlGrafici.ResumeLayout(False)
        Me.TabPageGraficiGrafico.ResumeLayout(False)
        CType(Me.UpDownGraficiGraficoLarghezzaBordo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGraficiTitolo.ResumeLayout(False)
        Me.TabPageGraficiTitolo.PerformLayout()
        CType(Me.UpDownGraficiTitoloOmbraBordo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiTitoloLarghezzaBordo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiTitoloDimensioneFont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGraficiSottotitolo.ResumeLayout(False)
        Me.TabPageGraficiSottotitolo.PerformLayout()
        CType(Me.UpDownGraficiSottotitoloOmbraBordo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiSottotitoloLarghezzaBordo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiSottotitoloDimensioneFont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGraficiAreaDisegno.ResumeLayout(False)
        Me.TabPageGraficiAreaDisegno.PerformLayout()
        CType(Me.UpDownGraficiAreaDisegnoOmbraBordo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiAreaDisegnoLarghezzaBordo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiAreaDisegno3DSpessoreParete, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiAreaDisegno3DDistanzaPunti, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiAreaDisegno3DProfonditàPunti, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiAreaDisegno3DProspettiva, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiAreaDisegno3DInclinazione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiAreaDisegno3DRotazione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGraficiLegenda.ResumeLayout(False)
        CType(Me.UpDownGraficiLegendaOmbraBordo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiLegendaLarghezzaBordo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiLegendaDimensioneFont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGraficiAsseX.ResumeLayout(False)
        Me.TabPageGraficiAsseX.PerformLayout()
        CType(Me.UpDownGraficiAsseXFontTitoloDimensione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiAsseXSpessoreGrigliaMinore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiAsseXSpessoreGrigliaMaggiore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGraficiAsseY.ResumeLayout(False)
        Me.TabPageGraficiAsseY.PerformLayout()
        CType(Me.UpDownGraficiAsseYFontTitoloDimensione, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiAsseYSpessoreGrigliaMinore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiAsseYSpessoreGrigliaMaggiore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGraficiSerieBacklog.ResumeLayout(False)
        Me.TabPageGraficiSerieBacklog.PerformLayout()
        CType(Me.UpDownGraficiSerieBacklogTrasparenzaOmbra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiSerieBacklogColoreLineaTrasparenza, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiSerieBacklogOffsetOmbra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiSerieBacklogSpessoreLinea, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGraficiSerieSLA.ResumeLayout(False)
        Me.TabPageGraficiSerieSLA.PerformLayout()
        CType(Me.UpDownGraficiSerieSLAOmbraTrasparenza, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiSerieSLATicketSospesiTrasparenza, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiSerieSLATicketSLAMinimoTrasparenza, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiSerieSLATicketTuttiTrasparenza, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UpDownGraficiSerieSLAOmbraOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageGraficiSerieComposizione.ResumeLayout(False)
        Me.TabPageGraficiSerieComposizione.PerformLayout()
        CType(Me.GraficoEsempio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageAvanzate.ResumeLayout(False)
        Me.GroupBoxAggiornamenti.ResumeLayout(False)
        Me.GroupBoxAggiornamenti.PerformLayout()
        Me.GroupBoxFormati.ResumeLayout(False)
        Me.GroupBoxFormati.PerformLayout()
        Me.GroupBoxConnessioni.ResumeLayout(False)
        CType(Me.UpDownConnectionTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
