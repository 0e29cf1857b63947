' Localizes the captions of the options form and loads stored settings into the controls of its
' "Oggetti" and "Avanzate" tabs. GlobalizzaControlli only assigns Text properties from
' My.Resources.Resources, so it does not depend on the loaders and can run before or after them.
' The two loaders copy values from ChiaviRegistro_internal into radio buttons, check boxes, text
' boxes and NumericUpDown controls. For each NumericUpDown they set Minimum and Maximum from the
' matching _MinValue and _MaxValue members before setting Value. When Value cannot be assigned,
' they show a message and fall back to Minimum.
Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.DataVisualization.Charting

Imports LanleRix.ModuliComuni
Imports LanleRix.Forms
Imports LanleRix.ImageControls
Imports LanleRix.GestoreAggiornamenti

Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the caption of the form and of each control named below from My.Resources.Resources.
    ''' That generated class returns strings for its Culture property, or for the current thread's
    ''' UI culture when that property is unset. Calling the method again after the culture changes
    ''' therefore re-translates the form in place. It does not touch control values.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Resources.Opzioni
        ' Top-level tab captions; the "Oggetti" and "Avanzate" pages are filled with values by the
        ' two loader methods further down.
        Me.TabPageOggetti.Text = My.Resources.Resources.Oggetti2
        Me.TabPageRemoteControl.Text = My.Resources.Resources.Controllo_remoto
        Me.TabPageGrafici.Text = My.Resources.Resources.Grafici
        Me.TabPageAvanzate.Text = My.Resources.Resources.Avanzate


        'TAB PAGE OGGETTI

        Me.GroupBoxOrdinamentoNellaStruttura.Text = My.Resources.Resources.Ordinamento_degli_oggetti_nella_struttura_ad_albero
        ' These two radio buttons stand for the two states of one Boolean setting, and
        ' CaricaSchedaOggetti checks one of them.
        Me.RadioButtonOrdinaTipoProduttoreModello.Text = My.Resources.Resources.Ordina_per_Tipo_Produttore_Modello
        Me.RadioButtonOrdinaNomeNetBIOS.Text = My.Resources.Resources.Ordina_per_nome_NetBIOS
        Me.GroupBoxLimiteCreazioneOggetti.Text = My.Resources.Resources.Limite_alla_creazione_di_oggetti
        Me.LabelNumeroMassimoOggettiCreabiliContemporaneamente.Text = My.Resources.Resources.Numero_massimo_di_oggetti_creabili_contemporaneamente
        Me.GroupBoxPercorsoQueryPersonalizzate.Text = My.Resources.Resources.Query_personalizzate
        Me.LabelNumeroMassimoDiQueryPersonalizzate.Text = My.Resources.Resources.Numero_massimo_di_query_personalizzate
        Me.LabelPercorsoQueryPersonalizzate.Text = My.Resources.Resources.Percorso_delle_query_personalizzate


        'TAB PAGE GRAFICI

        Me.LabelMostraGraficoCome.Text = My.Resources.Resources.Mostra_come
        Me.RadioButtonMostraGraficoComeLinea.Text = My.Resources.Resources.Linea
        Me.RadioButtonMostraGraficoComeBarre.Text = My.Resources.Resources.Barre
        Me.RadioButtonMostraGraficoComeTorta.Text = My.Resources.Resources.Torta

        ' Inner tab pages of the charts tab, one for each chart element (chart, title, subtitle,
        ' plot area, legend, axes) and one for each series (Backlog, SLA, Composizione).
        Me.TabPageGraficiGrafico.Text = My.Resources.Resources.Grafico

        Me.TabPageGraficiTitolo.Text = My.Resources.Resources.Titolo

        Me.TabPageGraficiSottotitolo.Text = My.Resources.Resources.Sottotitolo

        Me.TabPageGraficiAreaDisegno.Text = My.Resources.Resources.Area_disegno

        Me.TabPageGraficiLegenda.Text = My.Resources.Resources.Legenda
        Me.TabPageGraficiAsseX.Text = My.Resources.Resources.Asse_X
        Me.TabPageGraficiAsseY.Text = My.Resources.Resources.Asse_Y

        Me.TabPageGraficiSerieBacklog.Text = My.Resources.Resources.Backlog
        Me.TabPageGraficiSerieSLA.Text = My.Resources.Resources.SLA
        Me.TabPageGraficiSerieComposizione.Text = My.Resources.Resources.Composizione

        ' The same resource keys are reused for the matching labels of the title, subtitle, plot
        ' area and legend pages. Editing one resource string changes every label that uses it.
        Me.LabelGraficiGraficoPrimoColoreSfondo.Text = My.Resources.Resources.primo_colore_sfondo
        Me.LabelGraficiGraficoSecondoColoreSfondo.Text = My.Resources.Resources.secondo_colore_sfondo
        Me.LabelGraficiGraficoGradienteSfondo.Text = My.Resources.Resources.Gradiente
        Me.LabelGraficiGraficoMotivoSfondo.Text = My.Resources.Resources.Motivo_sfondo

        Me.LabelGraficiGraficoColoreBordo.Text = My.Resources.Resources.Colore_bordo
        Me.LabelGraficiGraficoTipoBordo.Text = My.Resources.Resources.Tipo_bordo
        Me.LabelGraficiGraficoStileBordo.Text = My.Resources.Resources.Stile_bordo
        Me.LabelGraficiGraficoLarghezzaBordo.Text = My.Resources.Resources.Larghezza_bordo

        Me.LabelGraficiGraficoAntiAliasing.Text = My.Resources.Resources.Anti_aliasing
        Me.LabelGraficiGraficoQualitàAntiAliasingTesto.Text = My.Resources.Resources.Qualità_anti_aliasing_per_il_testo

        ' Title page captions; the subtitle block below mirrors this one key for key.
        Me.CheckBoxGraficiTitoloVisible.Text = My.Resources.Resources.Mostra_titolo
        Me.LabelGraficiTitoloNomeFont.Text = My.Resources.Resources.Font
        Me.LabelGraficiTitoloDimensioneFont.Text = My.Resources.Resources.Dimensione
        Me.LabelGraficiTitoloForeColor.Text = My.Resources.Resources.Colore_testo
        Me.LabelGraficiTitoloOrientamento.Text = My.Resources.Resources.Orientamento
        Me.LabelGraficiTitoloAncoraggio.Text = My.Resources.Resources.Docking
        Me.LabelGraficiTitoloAllineamento.Text = My.Resources.Resources.Allineamento
        Me.LabelGraficiTitoloStile.Text = My.Resources.Resources.Stile

        Me.LabelGraficiTitoloPrimoColoreSfondo.Text = My.Resources.Resources.primo_colore_sfondo
        Me.LabelGraficiTitoloSecondoColoreSfondo.Text = My.Resources.Resources.secondo_colore_sfondo
        Me.LabelGraficiTitoloGradienteSfondo.Text = My.Resources.Resources.Gradiente
        Me.LabelGraficiTitoloMotivoSfondo.Text = My.Resources.Resources.Motivo
        Me.LabelGraficiTitoloColoreBordo.Text = My.Resources.Resources.Colore_bordo
        Me.LabelGraficiTitoloLarghezzaBordo.Text = My.Resources.Resources.Larghezza
        Me.LabelGraficiTitoloStileBordo.Text = My.Resources.Resources.Stile_bordo
        Me.LabelGraficiTitoloOmbraBordo.Text = My.Resources.Resources.Ombra
        Me.LabelGraficiTitoloColoreOmbra.Text = My.Resources.Resources.Colore_ombra

        Me.CheckBoxGraficiSottotitoloVisible.Text = My.Resources.Resources.Mostra_sottotitolo
        Me.LabelGraficiSottotitoloNomeFont.Text = My.Resources.Resources.Font
        Me.LabelGraficiSottotitoloDimensioneFont.Text = My.Resources.Resources.Dimensione
        Me.LabelGraficiSottotitoloForeColor.Text = My.Resources.Resources.Colore_testo
        Me.LabelGraficiSottotitoloOrientamento.Text = My.Resources.Resources.Orientamento
        Me.LabelGraficiSottotitoloAncoraggio.Text = My.Resources.Resources.Docking
        Me.LabelGraficiSottotitoloAllineamento.Text = My.Resources.Resources.Allineamento
        Me.LabelGraficiSottotitoloStile.Text = My.Resources.Resources.Stile
        Me.LabelGraficiSottotitoloPrimoColoreSfondo.Text = My.Resources.Resources.primo_colore_sfondo
        Me.LabelGraficiSottotitoloSecondoColoreSfondo.Text = My.Resources.Resources.secondo_colore_sfondo
        Me.LabelGraficiSottotitoloGradienteSfondo.Text = My.Resources.Resources.Gradiente
        Me.LabelGraficiSottotitoloMotivoSfondo.Text = My.Resources.Resources.Motivo
        Me.LabelGraficiSottotitoloColoreBordo.Text = My.Resources.Resources.Colore_bordo
        Me.LabelGraficiSottotitoloLarghezzaBordo.Text = My.Resources.Resources.Larghezza
        Me.LabelGraficiSottotitoloStileBordo.Text = My.Resources.Resources.Stile_bordo
        Me.LabelGraficiSottotitoloOmbraBordo.Text = My.Resources.Resources.Ombra
        Me.LabelGraficiSottotitoloColoreOmbra.Text = My.Resources.Resources.Colore_ombra

        Me.LabelGraficiAreaDisegnoPrimoColoreSfondo.Text = My.Resources.Resources.primo_colore_sfondo
        Me.LabelGraficiAreaDisegnoSecondoColoreSfondo.Text = My.Resources.Resources.secondo_colore_sfondo
        Me.LabelGraficiAreaDisegnoGradienteSfondo.Text = My.Resources.Resources.Gradiente
        Me.LabelGraficiAreaDisegnoMotivoSfondo.Text = My.Resources.Resources.Motivo
        Me.LabelGraficiAreaDisegnoColoreBordo.Text = My.Resources.Resources.Colore_bordo
        Me.LabelGraficiAreaDisegnoLarghezzaBordo.Text = My.Resources.Resources.Larghezza
        Me.LabelGraficiAreaDisegnoStileBordo.Text = My.Resources.Resources.Stile_bordo
        Me.LabelGraficiAreaDisegnoOmbraBordo.Text = My.Resources.Resources.Ombra
        Me.LabelGraficiAreaDisegnoColoreOmbra.Text = My.Resources.Resources.Colore_ombra

        ' Captions for the 3D options of the plot area: rotation, inclination, perspective, wall
        ' width and point depth and gap.
        Me.CheckBoxAreaDisegnoVisualizza3D.Text = My.Resources.Resources.Visualizza_il_grafico_in_3D
        Me.CheckBoxAreaDisegno3DAngoliDiRotazioneFissi.Text = My.Resources.Resources.Angoli_di_rotazione_fissi
        Me.LabelAreaDisegno3DSpessoreParete.Text = My.Resources.Resources.Spessore_parete
        Me.LabelAreaDisegno3DProspettiva.Text = My.Resources.Resources.Prospettiva
        Me.LabelAreaDisegno3DRotazione.Text = My.Resources.Resources.Rotazione
        Me.LabelAreaDisegno3DInclinazione.Text = My.Resources.Resources.Inclinazione
        Me.LabelAreaDisegno3DProfonditàPunti.Text = My.Resources.Resources.Profondità_punti
        Me.LabelAreaDisegno3DDistanzaPunti.Text = My.Resources.Resources.Distanza_punti

        Me.LabelGraficiLegendaNomeFont.Text = My.Resources.Resources.Font
        Me.LabelGraficiLegendaDimensioneFont.Text = My.Resources.Resources.Dimensione
        Me.LabelGraficiLegendaForeColor.Text = My.Resources.Resources.Colore_testo
        Me.LabelGraficiLegendaAncoraggio.Text = My.Resources.Resources.Docking
        Me.LabelGraficiLegendaAllineamento.Text = My.Resources.Resources.Allineamento

        Me.LabelGraficiLegendaPrimoColoreSfondo.Text = My.Resources.Resources.primo_colore_sfondo
        Me.LabelGraficiLegendaSecondoColoreSfondo.Text = My.Resources.Resources.secondo_colore_sfondo
        Me.LabelGraficiLegendaGradienteSfondo.Text = My.Resources.Resources.Gradiente
        Me.LabelGraficiLegendaMotivoSfondo.Text = My.Resources.Resources.Motivo
        Me.LabelGraficiLegendaColoreBordo.Text = My.Resources.Resources.Colore_bordo
        Me.LabelGraficiLegendaLarghezzaBordo.Text = My.Resources.Resources.Larghezza
        Me.LabelGraficiLegendaStileBordo.Text = My.Resources.Resources.Stile_bordo
        Me.LabelGraficiLegendaOmbraBordo.Text = My.Resources.Resources.Ombra
        Me.LabelGraficiLegendaColoreOmbra.Text = My.Resources.Resources.Colore_ombra

        ' Grid and axis-title captions for the X axis; the Y axis block that follows uses
        ' identical keys.
        Me.CheckBoxGraficiAsseXMostraGrigliaMaggiore.Text = My.Resources.Resources.Mostra_griglia_maggiore
        Me.LabelGraficiAsseXColoreGrigliaMaggiore.Text = My.Resources.Resources.Colore
        Me.LabelGraficiAsseXSpessoreGrigliaMaggiore.Text = My.Resources.Resources.Spessore
        Me.LabelGraficiAsseXStileGrigliaMaggiore.Text = My.Resources.Resources.Stile
        Me.CheckBoxGraficiAsseXMostraGrigliaMinore.Text = My.Resources.Resources.Mostra_griglia_minore
        Me.LabelGraficiAsseXColoreGrigliaMinore.Text = My.Resources.Resources.Colore
        Me.LabelGraficiAsseXSpessoreGrigliaMinore.Text = My.Resources.Resources.Spessore
        Me.LabelGraficiAsseXStileGrigliaMinore.Text = My.Resources.Resources.Stile

        Me.CheckBoxGraficiAsseXMostraTitoloAsse.Text = My.Resources.Resources.Mostra_titolo_asse
        Me.LabelGraficiAsseXFontTitolo.Text = My.Resources.Resources.Font
        Me.LabelGraficiAsseXFontTitoloDimensione.Text = My.Resources.Resources.Dimensione
        Me.LabelGraficiAsseXFontTitoloColore.Text = My.Resources.Resources.Colore_testo

        Me.CheckBoxGraficiAsseYMostraGrigliaMaggiore.Text = My.Resources.Resources.Mostra_griglia_maggiore
        Me.LabelGraficiAsseYColoreGrigliaMaggiore.Text = My.Resources.Resources.Colore
        Me.LabelGraficiAsseYSpessoreGrigliaMaggiore.Text = My.Resources.Resources.Spessore
        Me.LabelGraficiAsseYStileGrigliaMaggiore.Text = My.Resources.Resources.Stile
        Me.CheckBoxGraficiAsseYMostraGrigliaMinore.Text = My.Resources.Resources.Mostra_griglia_minore
        Me.LabelGraficiAsseYColoreGrigliaMinore.Text = My.Resources.Resources.Colore
        Me.LabelGraficiAsseYSpessoreGrigliaMinore.Text = My.Resources.Resources.Spessore
        Me.LabelGraficiAsseYStileGrigliaMinore.Text = My.Resources.Resources.Stile

        Me.CheckBoxGraficiAsseYMostraTitoloAsse.Text = My.Resources.Resources.Mostra_titolo_asse
        Me.LabelGraficiAsseYFontTitolo.Text = My.Resources.Resources.Font
        Me.LabelGraficiAsseYFontTitoloDimensione.Text = My.Resources.Resources.Dimensione
        Me.LabelGraficiAsseYFontTitoloColore.Text = My.Resources.Resources.Colore_testo

        ' Backlog series captions; the line and shadow labels both reuse the single Trasparenza
        ' string.
        Me.LabelGraficiSerieBacklogColoreLinea.Text = My.Resources.Resources.Colore_linea
        Me.LabelGraficiSerieBacklogColoreLineaTrasparenza.Text = My.Resources.Resources.Trasparenza
        Me.LabelGraficiSerieBacklogSpessoreLinea.Text = My.Resources.Resources.Spessore_linea
        Me.LabelGraficiSerieBacklogColoreOmbra.Text = My.Resources.Resources.Colore_ombra
        Me.LabelGraficiSerieBacklogTrasparenzaOmbra.Text = My.Resources.Resources.Trasparenza
        Me.LabelGraficiSerieBacklogOffsetOmbra.Text = My.Resources.Resources.Offset_ombra

        Me.CheckBoxGraficiSerieBacklogMostraValori.Text = My.Resources.Resources.Mostra_valori

        Me.CheckBoxGraficiSerieSLAMostraColonneComeCilindri.Text = My.Resources.Resources.Mostra_colonne_come_cilindri
        ' Caption built from two resource strings, e.g. the Raggruppa_i_valori text followed by "
        ' (", the Solo_3D text and ")". Only the two words are localized; the space and the
        ' parentheses are fixed in code.
        Me.CheckBoxAreaDisegno3DRaggruppaValori.Text = My.Resources.Resources.Raggruppa_i_valori & " (" & My.Resources.Resources.Solo_3D & ")"
        Me.LabelGraficiSerieSLADescrizioneTicketTuttiColore.Text = My.Resources.Resources.Tickets_tutti
        Me.LabelGraficiSerieSLADescrizioneTicketTuttiTrasparenza.Text = My.Resources.Resources.Trasparenza
        Me.LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoColore.Text = My.Resources.Resources.In_tempo
        Me.LabelGraficiSerieSLADescrizioneTicketElaboratiInTempoTrasparenza.Text = My.Resources.Resources.Trasparenza
        Me.LabelGraficiSerieSLADescrizioneTicketElaboratiFuoriTempoColore.Text = My.Resources.Resources.Fuori_tempo
        Me.LabelGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza.Text = My.Resources.Resources.Trasparenza
        Me.LabelGraficiSerieSLADescrizioneTicketSospesiColore.Text = My.Resources.Resources.Sospesi
        Me.LabelGraficiSerieSLADescrizioneTicketSospesiTrasparenza.Text = My.Resources.Resources.Trasparenza
        Me.LabelGraficiSerieSLADescrizioneTicketSLAMinimoColore.Text = My.Resources.Resources.Minimo_richiesto
        Me.LabelGraficiSerieSLADescrizioneTicketSLAMinimoTrasparenza.Text = My.Resources.Resources.Trasparenza
        ' Same two-part pattern, this time qualifying the minimum-as-line option with the Solo_2D
        ' text.
        Me.CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D.Text = My.Resources.Resources.Mostra_minimo_come_linea & " (" & My.Resources.Resources.Solo_2D & ")"

        Me.LabelGraficiSerieSLADescrizioneOmbraColore.Text = My.Resources.Resources.Colore_ombra
        Me.LabelGraficiSerieSLADescrizioneOmbraTrasparenza.Text = My.Resources.Resources.Trasparenza
        Me.LabelGraficiSerieSLADescrizioneOmbraOffset.Text = My.Resources.Resources.Offset_ombra

        ' Captions for the composition series: colour scheme, label placement, values, percentages
        ' and percentage format.
        Me.LabelGraficiSerieComposizioneSchemaColori.Text = My.Resources.Resources.Schema_colori
        Me.CheckBoxGraficiSerieComposizioneMostraEtichette.Text = My.Resources.Resources.Mostra_etichette
        Me.CheckBoxGraficiSerieComposizioneEtichetteEsterne.Text = My.Resources.Resources.Etichette_esterne
        Me.CheckBoxGraficiSerieComposizioneMostraValori.Text = My.Resources.Resources.Mostra_valori
        Me.CheckBoxGraficiSerieComposizioneMostraValoriPercentuali.Text = My.Resources.Resources.Mostra_percentuali
        Me.LabelGraficiSerieComposizioneFormatoPercentuale.Text = My.Resources.Resources.Formato_percentuale

        'TAB PAGE AVANZATE

        Me.GroupBoxAggiornamenti.Text = My.Resources.Resources.Controllo_degli_aggiornamenti
        ' This caption describes running the update check at startup. CaricaSchedaAvanzate fills
        ' the box as the inverse of the stored SaltaAutoUpdateInAvvio flag.
        Me.CheckBoxEseguiAutomaticUpdatesInAvvio.Text = My.Resources.Resources.Esegui_il_controllo_degli_aggiornamenti_in_avvio

        Me.GroupBoxFormati.Text = My.Resources.Resources.Formato
        Me.LabelSceltaLingua.Text = My.Resources.Resources.Lingua
        ' Labels for the date, time and interval format boxes that CaricaSchedaAvanzate fills with
        ' stored format strings.
        Me.LabelFormatoDataOraLunga.Text = My.Resources.Resources.Formato_data_e_ora_lunga
        Me.LabelFormatoDataOraBreve.Text = My.Resources.Resources.Formato_data_e_ora_breve
        Me.LabelFormatoDataLunga.Text = My.Resources.Resources.Formato_data_lunga
        Me.LabelFormatoDataBreve.Text = My.Resources.Resources.Formato_data_breve
        Me.LabelFormatoIntervalloLungo.Text = My.Resources.Resources.Formato_intervallo_lungo
        Me.LabelFormatoIntervalloBreve.Text = My.Resources.Resources.Formato_intervallo_breve

        Me.GroupBoxConnessioni.Text = My.Resources.Resources.Connessioni
        ' The resource key states that the timeout is in seconds; UpDownConnectionTimeOut shows
        ' that stored number unchanged.
        Me.LabelConnectionTimeOut.Text = My.Resources.Resources.Timeout_di_connessione_secondi

        'Pulsanti
        Me.ButtonImposta.Text = My.Resources.Resources.Imposta
        ' Only captions are set here; the buttons' click handling is not part of this method.
        Me.ButtonAnnulla.Text = My.Resources.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Copies the object-tab settings from ChiaviRegistro_internal into the controls. Each
    ''' NumericUpDown gets its bounds before its value, because assigning a Value outside
    ''' Minimum–Maximum raises an exception. When that happens the control falls back to Minimum.
    ''' </summary>
    Public Sub CaricaSchedaOggetti()

        'Carica chiave RAGGRUPPAMENTO DEGLI OGGETTI NELLA STRUTTURA AD ALBERO 

        If ChiaviRegistro_internal.OrdinaOggettiHardwarePerTipoProduttoreModello Then
            ' The Boolean selects one of the two ordering radio buttons. If both share a
            ' container, checking one clears the other automatically.
            Me.RadioButtonOrdinaTipoProduttoreModello.Checked = True
        Else
            Me.RadioButtonOrdinaNomeNetBIOS.Checked = True
        End If

        'Carica chiave NUMERO MASSIMO DI OGGETTI CREABILI CONTEMPORANEAMENTE
        Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente.Minimum = CInt(ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente_MinValue)
        ' The CInt conversions of the bounds sit outside the Try, so a bound that cannot be
        ' converted to Integer propagates to the caller instead of being reported in a message
        ' box.
        Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente.Maximum = CInt(ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente_MaxValue)
        Try
            ' If the stored number is outside the bounds just set, NumericUpDown raises
            ' ArgumentOutOfRangeException. For example, with bounds 1 and 50 and a stored 80, the
            ' Catch runs, the message appears and the control ends at 1.
            Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente.Value = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente
        Catch ex As Exception
            ' The message adds the control's design-time Name, not its localized caption, after
            ' the resource text. MsgBox is modal, so loading pauses until the user dismisses it.
            MsgBox(My.Resources.Resources.Errore_durante_il_caricamento_del_controllo + " " + Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente.Name, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ' Only the control is reset to Minimum; the stored setting is not changed here.
            Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente.Value = Me.UpDownNumeroMassimoOggettiCreabiliContemporaneamente.Minimum
        End Try


        ' Carica chiavi NUMERO MASSIMO E PERCORSO DELLE QUERY PERSONALIZZATE

        Me.NumericUpDownNumeroMassimoQueryPersonalizzate.Minimum = CInt(ChiaviRegistro_internal.NumeroMassimoQueryPersonalizzate_MinValue)
        ' Same bounds-then-value sequence as above, applied to the limit on custom queries.
        Me.NumericUpDownNumeroMassimoQueryPersonalizzate.Maximum = CInt(ChiaviRegistro_internal.NumeroMassimoQueryPersonalizzate_MaxValue)
        Try
            Me.NumericUpDownNumeroMassimoQueryPersonalizzate.Value = ChiaviRegistro_internal.NumeroMassimoQueryPersonalizzate
        Catch ex As Exception
            MsgBox(My.Resources.Resources.Errore_durante_il_caricamento_del_controllo + " " + Me.NumericUpDownNumeroMassimoQueryPersonalizzate.Name, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Me.NumericUpDownNumeroMassimoQueryPersonalizzate.Value = Me.NumericUpDownNumeroMassimoQueryPersonalizzate.Minimum
        End Try


        ' The stored path is copied as is; no check is made here that it exists or is well formed.
        Me.TextBoxPercorsoQueryPersonalizzate.Text = ChiaviRegistro_internal.PercorsoQueryPersonalizzate

    End Sub

    ''' <summary>
    ''' Fills the "Avanzate" tab: the startup update option, the connection timeout and the six
    ''' date, time and interval format strings.
    ''' </summary>
    Private Sub CaricaSchedaAvanzate()

        ' The stored flag records skipping the check, while the check box means running it. So
        ' SaltaAutoUpdateInAvvio = True leaves the box unchecked, and False checks it.
        If ChiaviRegistro_internal.SaltaAutoUpdateInAvvio = False Then
            Me.CheckBoxEseguiAutomaticUpdatesInAvvio.Checked = True
        Else
            Me.CheckBoxEseguiAutomaticUpdatesInAvvio.Checked = False
        End If

        'Carica la chiave CONNECTION TIMEOUT
        Me.UpDownConnectionTimeOut.Minimum = CInt(ChiaviRegistro_internal.ConnectionTimeOut_MinValue)
        ' Bounds come first here too, so the assignment below is validated against the current
        ' limits.
        Me.UpDownConnectionTimeOut.Maximum = CInt(ChiaviRegistro_internal.ConnectionTimeOut_MaxValue)
        Try
            ' The timeout goes through CInt before assignment, so a conversion error such as
            ' OverflowException is caught by the same general Catch as an out-of-range value. For
            ' example, with bounds 5 and 300 and a stored 0, the control shows 5 after the
            ' message.
            Me.UpDownConnectionTimeOut.Value = CInt(ChiaviRegistro_internal.ConnectionTimeOut)
        Catch ex As Exception
            MsgBox(My.Resources.Resources.Errore_durante_il_caricamento_del_controllo + " " + Me.UpDownConnectionTimeOut.Name, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            Me.UpDownConnectionTimeOut.Value = Me.UpDownConnectionTimeOut.Minimum
        End Try

        ' Format strings are copied verbatim; this method does not check whether they are valid
        ' date or time format patterns.
        Me.TextBoxFormatoDataOraLunga.Text = ChiaviRegistro_internal.FormatoDataOraLunga

        Me.TextBoxFormatoDataOraBreve.Text = ChiaviRegistro_internal.FormatoDataOraBreve

        Me.TextBoxFormatoDataLunga.Text = ChiaviRegistro_internal.FormatoDataLunga

        Me.TextBoxFormatoDataBreve.Text = ChiaviRegistro_internal.FormatoDataBreve

        ' Interval formats are handled the same way as the date formats above: straight text
        ' copies with no fallback.
        Me.TextBoxFormatoIntervalloLungo.Text = ChiaviRegistro_internal.FormatoIntervalloLungo

        Me.TextBoxFormatoIntervalloBreve.Text = ChiaviRegistro_internal.FormatoIntervalloBreve

    End Sub

End Class
