' Prepares the options form when it loads and restores the saved state of its remote-control
' slots. The Load handler first calls GlobalizzaControlli and makes the labels transparent. It
' then gives the controls a continuous tab order, runs the loaders for each settings page, the
' connection tree and the language list, and draws a preview chart of the kind picked by the radio
' buttons. Last, ImpostaBottoneInizialeControlloRemoto is called once per slot, fifteen times.
' Each call reads one entry of the shared ArrayControlliRemoti_public and sets the button's text,
' font weight and icon, and whether its delete button is enabled.
Option Strict Off
Option Explicit On

Imports LanleRix.Struttura
Imports LanleRix.DBM
Imports LanleRix.Grafici
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Xml.Serialization
Imports Microsoft.Web.Administration
Imports System.Data.SqlClient
Imports System.ComponentModel.Design


Partial Public Class FormOpzioni
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the form's Load event fires, before the form is first shown. GlobalizzaControlli
    ''' is called ahead of every other step, so everything below sees the controls after that call
    ''' has run.
    ''' </summary>
    Private Sub FormOpzioni_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' A Transparent BackColor makes each label paint its parent's background rather than a
        ' solid fill, so the text sits on whatever the container draws behind it.
        LabelSceltaLingua.BackColor = Color.Transparent
        LabelConnectionTimeOut.BackColor = Color.Transparent
        LabelFormatoDataOraLunga.BackColor = Color.Transparent
        LabelFormatoDataOraBreve.BackColor = Color.Transparent
        LabelFormatoDataLunga.BackColor = Color.Transparent
        LabelFormatoDataBreve.BackColor = Color.Transparent
        LabelFormatoIntervalloLungo.BackColor = Color.Transparent
        LabelFormatoIntervalloBreve.BackColor = Color.Transparent
        LabelNumeroMassimoOggettiCreabiliContemporaneamente.BackColor = Color.Transparent
        LabelNumeroMassimoDiQueryPersonalizzate.BackColor = Color.Transparent
        LabelPercorsoQueryPersonalizzate.BackColor = Color.Transparent


        ' A single counter sets the keyboard tab order. Each control takes the current value and
        ' the counter then goes up by one, so Tab follows the order of these assignments. For
        ' example, the sorting group box gets 0, and its two radio buttons get 1 and 2. To move or
        ' insert a control, place its assignment at the desired point and every later value shifts
        ' by itself. TabIndex is compared only among controls that share a parent, so the values
        ' only have to rise in order among siblings.
        Dim IndiceTab As Integer = 0

        ' The sorting group box comes first. Its two radio buttons follow, so Tab enters the box
        ' and then visits its options in the order they are listed.
        GroupBoxOrdinamentoNellaStruttura.TabIndex = IndiceTab
        IndiceTab += 1

        RadioButtonOrdinaTipoProduttoreModello.TabIndex = IndiceTab
        IndiceTab += 1

        RadioButtonOrdinaNomeNetBIOS.TabIndex = IndiceTab
        IndiceTab += 1


        ' The object-creation limit and the custom-query settings come next: the maximum count,
        ' then the query path box and its browse and clear buttons.
        GroupBoxLimiteCreazioneOggetti.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownNumeroMassimoOggettiCreabiliContemporaneamente.TabIndex = IndiceTab
        IndiceTab += 1

        NumericUpDownNumeroMassimoQueryPersonalizzate.TabIndex = IndiceTab
        IndiceTab += 1

        TextBoxPercorsoQueryPersonalizzate.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonSfogliaPercorsoQueryPersonalizzate.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaPercorsoQueryPersonalizzate.TabIndex = IndiceTab
        IndiceTab += 1

        ' The fifteen remote-control buttons are interleaved with their delete buttons. Tab
        ' therefore goes select 1, delete 1, select 2, delete 2, and so on up to slot 15.
        ButtonRemoteControl1.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl1.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRemoteControl2.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl2.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRemoteControl3.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl3.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRemoteControl4.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl4.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRemoteControl5.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl5.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRemoteControl6.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl6.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRemoteControl7.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl7.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRemoteControl8.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl8.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRemoteControl9.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl9.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRemoteControl10.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl10.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRemoteControl11.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl11.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRemoteControl12.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl12.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRemoteControl13.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl13.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRemoteControl14.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl14.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonRemoteControl15.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonEliminaRemoteControl15.TabIndex = IndiceTab
        IndiceTab += 1


        ' Chart settings follow in the order chart background and border, anti-aliasing, title,
        ' subtitle, plot area, 3D options, legend, X axis, Y axis, and then the backlog, SLA and
        ' composition series.
        ComboBoxGraficiGraficoPrimoColoreSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiGraficoSecondoColoreSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiGraficoGradienteSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiGraficoMotivoSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiGraficoColoreBordo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiGraficoTipoBordo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiGraficoStileBordo.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiGraficoLarghezzaBordo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiGraficoAntiAliasing.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiGraficoQualitàAntiAliasingTesto.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxGraficiTitoloVisible.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiTitoloNomeFont.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiTitoloDimensioneFont.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiTitoloForeColor.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiTitoloOrientamento.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiTitoloAncoraggio.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiTitoloAllineamento.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiTitoloStile.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiTitoloPrimoColoreSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiTitoloSecondoColoreSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiTitoloGradienteSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiTitoloMotivoSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiTitoloColoreBordo.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiTitoloLarghezzaBordo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiTitoloStileBordo.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiTitoloOmbraBordo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiTitoloColoreOmbra.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxGraficiSottotitoloVisible.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSottotitoloNomeFont.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiSottotitoloDimensioneFont.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSottotitoloForeColor.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSottotitoloOrientamento.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSottotitoloAncoraggio.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSottotitoloAllineamento.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSottotitoloStile.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSottotitoloPrimoColoreSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSottotitoloSecondoColoreSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSottotitoloGradienteSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSottotitoloMotivoSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSottotitoloColoreBordo.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiSottotitoloLarghezzaBordo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSottotitoloStileBordo.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiSottotitoloOmbraBordo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSottotitoloColoreOmbra.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAreaDisegnoPrimoColoreSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAreaDisegnoSecondoColoreSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAreaDisegnoGradienteSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAreaDisegnoMotivoSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAreaDisegnoColoreBordo.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiAreaDisegnoLarghezzaBordo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAreaDisegnoStileBordo.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiAreaDisegnoOmbraBordo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAreaDisegnoColoreOmbra.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxAreaDisegnoVisualizza3D.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxAreaDisegno3DAngoliDiRotazioneFissi.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiAreaDisegno3DSpessoreParete.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiAreaDisegno3DProspettiva.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiAreaDisegno3DRotazione.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiAreaDisegno3DInclinazione.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiAreaDisegno3DProfonditàPunti.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiAreaDisegno3DDistanzaPunti.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiLegendaNomeFont.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiLegendaDimensioneFont.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiLegendaForeColor.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiLegendaAncoraggio.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiLegendaAllineamento.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiLegendaPrimoColoreSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiLegendaSecondoColoreSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiLegendaGradienteSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiLegendaMotivoSfondo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiLegendaColoreBordo.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiLegendaLarghezzaBordo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiLegendaStileBordo.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiLegendaOmbraBordo.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiLegendaColoreOmbra.TabIndex = IndiceTab
        IndiceTab += 1

        ' For each axis, the major grid, minor grid and axis title controls are grouped in that
        ' order, and the Y axis block repeats the X axis layout exactly.
        CheckBoxGraficiAsseXMostraGrigliaMaggiore.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAsseXColoreGrigliaMaggiore.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiAsseXSpessoreGrigliaMaggiore.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAsseXStileGrigliaMaggiore.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxGraficiAsseXMostraGrigliaMinore.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAsseXColoreGrigliaMinore.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiAsseXSpessoreGrigliaMinore.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAsseXStileGrigliaMinore.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxGraficiAsseXMostraTitoloAsse.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAsseXFontTitolo.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiAsseXFontTitoloDimensione.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAsseXFontTitoloColore.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxGraficiAsseYMostraGrigliaMaggiore.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAsseYColoreGrigliaMaggiore.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiAsseYSpessoreGrigliaMaggiore.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAsseYStileGrigliaMaggiore.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxGraficiAsseYMostraGrigliaMinore.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAsseYColoreGrigliaMinore.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiAsseYSpessoreGrigliaMinore.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAsseYStileGrigliaMinore.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxGraficiAsseYMostraTitoloAsse.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAsseYFontTitolo.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiAsseYFontTitoloDimensione.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiAsseYFontTitoloColore.TabIndex = IndiceTab
        IndiceTab += 1

        ' The backlog series covers line colour, transparency, thickness, shadow and labels. The
        ' SLA series controls that follow pair each colour combo with its transparency spinner.
        ComboBoxGraficiSerieBacklogColoreLinea.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiSerieBacklogColoreLineaTrasparenza.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiSerieBacklogSpessoreLinea.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSerieBacklogColoreOmbra.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiSerieBacklogTrasparenzaOmbra.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiSerieBacklogOffsetOmbra.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxGraficiSerieBacklogMostraValori.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxGraficiSerieSLAMostraColonneComeCilindri.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxAreaDisegno3DRaggruppaValori.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSerieSLATicketTuttiColore.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiSerieSLATicketTuttiTrasparenza.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSerieSLATicketElaboratiInTempoColore.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSerieSLATicketSospesiColore.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiSerieSLATicketSospesiTrasparenza.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSerieSLATicketSLAMinimoColore.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiSerieSLATicketSLAMinimoTrasparenza.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSerieSLAOmbraColore.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiSerieSLAOmbraTrasparenza.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownGraficiSerieSLAOmbraOffset.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxGraficiSerieComposizioneSchemaColori.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxGraficiSerieComposizioneMostraEtichette.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxGraficiSerieComposizioneEtichetteEsterne.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxGraficiSerieComposizioneMostraValori.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxGraficiSerieComposizioneMostraValoriPercentuali.TabIndex = IndiceTab
        IndiceTab += 1

        TextBoxGraficiSerieComposizioneFormatoValorePercentuale.TabIndex = IndiceTab
        IndiceTab += 1


        ' After the chart page come the update option, then the language and date/interval format
        ' boxes, then the connection timeout, the connection tree and its up/down buttons.
        GroupBoxAggiornamenti.TabIndex = IndiceTab
        IndiceTab += 1

        CheckBoxEseguiAutomaticUpdatesInAvvio.TabIndex = IndiceTab
        IndiceTab += 1


        GroupBoxFormati.TabIndex = IndiceTab
        IndiceTab += 1

        ComboBoxSceltaLingua.TabIndex = IndiceTab
        IndiceTab += 1

        TextBoxFormatoDataOraLunga.TabIndex = IndiceTab
        IndiceTab += 1

        TextBoxFormatoDataOraBreve.TabIndex = IndiceTab
        IndiceTab += 1

        TextBoxFormatoDataLunga.TabIndex = IndiceTab
        IndiceTab += 1

        TextBoxFormatoDataBreve.TabIndex = IndiceTab
        IndiceTab += 1

        TextBoxFormatoIntervalloLungo.TabIndex = IndiceTab
        IndiceTab += 1

        TextBoxFormatoIntervalloBreve.TabIndex = IndiceTab
        IndiceTab += 1

        GroupBoxConnessioni.TabIndex = IndiceTab
        IndiceTab += 1

        UpDownConnectionTimeOut.TabIndex = IndiceTab
        IndiceTab += 1

        AlberoConnessioni.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonSpostaConnessioneInAlto.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonSpostaConnessioneInBasso.TabIndex = IndiceTab
        IndiceTab += 1

        ' The four command buttons close the sequence, so Tab reaches them only after every
        ' settings control.
        ButtonSalva.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonHelp.TabIndex = IndiceTab
        IndiceTab += 1

        ButtonImposta.TabIndex = IndiceTab
        IndiceTab += 1

        ' This is the last control in the sequence, so no increment follows. Any control appended
        ' after it needs the increment restored here first.
        ButtonAnnulla.TabIndex = IndiceTab


        ' The loaders run before the preview is drawn, so any control values they set are already
        ' in place when the checks below read the chart-type radio buttons.
        CaricaSchedaOggetti()
        CaricaSchedaGrafici()
        CaricaSchedaAvanzate()
        CaricaAlberoConnessioni()
        CaricaComboBoxSceltaLingua()

        ' These are three separate If blocks, not an If/ElseIf chain. Each checked radio button
        ' triggers its own drawing call, and if none is checked no preview chart is drawn at load.
        If RadioButtonMostraGraficoComeLinea.Checked Then
            DisegnaGraficoLinea()
        End If


        ' The bar preview is drawn with the SLA routine, not a generic bar chart.
        If RadioButtonMostraGraficoComeBarre.Checked Then
            DisegnaGraficoBarreSLA()
        End If


        ' The pie preview follows the same rule: it is drawn only when its radio button is
        ' checked.
        If RadioButtonMostraGraficoComeTorta.Checked Then
            DisegnaGraficoTorta()
        End If

        ' Array entries are zero-based and the buttons are numbered from one, so index 0 feeds
        ' ButtonRemoteControl1 and index 14 feeds ButtonRemoteControl15.
        ' ArrayControlliRemoti_public must hold at least fifteen entries, otherwise reading index
        ' 14 throws at load. Adding a slot means adding a matching button pair, the two tab-order
        ' assignments above and another call here.
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl1, ButtonEliminaRemoteControl1, ArrayControlliRemoti_public(0).ImmagineMemoryStream, ArrayControlliRemoti_public(0).TitoloControllo)
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl2, ButtonEliminaRemoteControl2, ArrayControlliRemoti_public(1).ImmagineMemoryStream, ArrayControlliRemoti_public(1).TitoloControllo)
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl3, ButtonEliminaRemoteControl3, ArrayControlliRemoti_public(2).ImmagineMemoryStream, ArrayControlliRemoti_public(2).TitoloControllo)
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl4, ButtonEliminaRemoteControl4, ArrayControlliRemoti_public(3).ImmagineMemoryStream, ArrayControlliRemoti_public(3).TitoloControllo)
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl5, ButtonEliminaRemoteControl5, ArrayControlliRemoti_public(4).ImmagineMemoryStream, ArrayControlliRemoti_public(4).TitoloControllo)
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl6, ButtonEliminaRemoteControl6, ArrayControlliRemoti_public(5).ImmagineMemoryStream, ArrayControlliRemoti_public(5).TitoloControllo)
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl7, ButtonEliminaRemoteControl7, ArrayControlliRemoti_public(6).ImmagineMemoryStream, ArrayControlliRemoti_public(6).TitoloControllo)
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl8, ButtonEliminaRemoteControl8, ArrayControlliRemoti_public(7).ImmagineMemoryStream, ArrayControlliRemoti_public(7).TitoloControllo)
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl9, ButtonEliminaRemoteControl9, ArrayControlliRemoti_public(8).ImmagineMemoryStream, ArrayControlliRemoti_public(8).TitoloControllo)
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl10, ButtonEliminaRemoteControl10, ArrayControlliRemoti_public(9).ImmagineMemoryStream, ArrayControlliRemoti_public(9).TitoloControllo)
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl11, ButtonEliminaRemoteControl11, ArrayControlliRemoti_public(10).ImmagineMemoryStream, ArrayControlliRemoti_public(10).TitoloControllo)
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl12, ButtonEliminaRemoteControl12, ArrayControlliRemoti_public(11).ImmagineMemoryStream, ArrayControlliRemoti_public(11).TitoloControllo)
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl13, ButtonEliminaRemoteControl13, ArrayControlliRemoti_public(12).ImmagineMemoryStream, ArrayControlliRemoti_public(12).TitoloControllo)
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl14, ButtonEliminaRemoteControl14, ArrayControlliRemoti_public(13).ImmagineMemoryStream, ArrayControlliRemoti_public(13).TitoloControllo)
        ImpostaBottoneInizialeControlloRemoto(ButtonRemoteControl15, ButtonEliminaRemoteControl15, ArrayControlliRemoti_public(14).ImmagineMemoryStream, ArrayControlliRemoti_public(14).TitoloControllo)

    End Sub


    ''' <summary>
    ''' Sets one remote-control slot from its saved title and image. The title alone decides whether
    ''' the slot counts as configured. A blank title gives the default caption, regular font,
    ''' default icon and a disabled delete button. Any other title gives a bold caption, the stored
    ''' image (or the default icon if it cannot be decoded) and an enabled delete button. Both
    ''' branches set text, font, image and delete state, so calling this again on a button fully
    ''' replaces whatever an earlier call left on it.
    ''' </summary>
    Public Sub ImpostaBottoneInizialeControlloRemoto(ByRef BottoneControlloRemoto As System.Windows.Forms.Button, ByRef BottoneEliminaControlloRemoto As System.Windows.Forms.Button, ByRef ImmagineArray As System.IO.MemoryStream, TitoloControllo As String)

        ' Trim makes a title of only spaces count as empty. Visual Basic's Trim also returns an
        ' empty string for Nothing, so a missing title takes this branch as well.
        If Trim(TitoloControllo) = "" Then
            BottoneControlloRemoto.Text = TestoBottoneControlloRemotoStandard_internal
            ' New Font(existing, style) keeps the family and size and changes only the style.
            ' Resetting to Regular clears a Bold left by an earlier configured title.
            BottoneControlloRemoto.Font = New Drawing.Font(BottoneControlloRemoto.Font, FontStyle.Regular)
            BottoneEliminaControlloRemoto.Enabled = False
            ' Clone gives the button its own copy of the default icon instead of sharing the
            ' PictureBox's Image instance. With Option Strict Off, the Object returned by Clone is
            ' converted to Image implicitly.
            BottoneControlloRemoto.Image = PictureBoxIconaStandard.Image.Clone
        Else
            ' The title is prefixed with a space, so a title of "Server" appears as " Server",
            ' which leaves a gap after the button's image.
            BottoneControlloRemoto.Text = " " & TitoloControllo
            ' Bold marks a configured slot, in contrast to the regular font used for the default
            ' caption.
            BottoneControlloRemoto.Font = New Drawing.Font(BottoneControlloRemoto.Font, FontStyle.Bold)
            Try
                ' Image.FromStream decodes the bytes held in the slot's MemoryStream. The stream
                ' has to stay open for as long as the button shows this image, because the image
                ' keeps reading from it. A Nothing, empty or non-image stream makes this call
                ' throw, which sends control to the fallback below.
                BottoneControlloRemoto.Image = System.Drawing.Image.FromStream(ImmagineArray)
            Catch ex As Exception
                ' If decoding fails, the slot still shows its title in bold but gets the default
                ' icon. A bad image therefore does not block loading the remaining slots.
                BottoneControlloRemoto.Image = PictureBoxIconaStandard.Image.Clone()
                Dim errore As String = ex.Message
            End Try
            ' Delete is enabled whenever a title exists, even when the image fell back to the
            ' default. This keeps the enabled state tied to the title test above rather than to
            ' the image.
            BottoneEliminaControlloRemoto.Enabled = True
        End If

    End Sub

End Class
