' Lets the options form edit the SLA bar, composition pie and backlog line charts, pick the
' interface language, and list and reorder the stored database connections. Chart handlers read a
' colour name from a combo box and an alpha value from an up-down control, then write the
' resulting ARGB colour or custom property straight onto chart series objects held in fields, so
' the preview changes at once. Other options instead trigger a full redraw through
' DisegnaGraficoBarreSLA, DisegnaGraficoTorta or DisegnaGraficoLinea. The connection tree is built
' from the top-level nodes of the main window's asset tree, and moving a node up sets flags that
' other code reads.
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura
Imports LanleRix.IconeHardware
Imports LanleRix.Forms
Imports System.Globalization

Partial Public Class FormOpzioni
    Inherits System.Windows.Forms.Form

#Region "Variabili"

    ' Gestione grafici

    ' Gestione alberi Connessioni

#End Region

    ' Gestione grafici
#Region "Gestione tab Grafici - Serie SLA"

#Region "Gestione Barre SLA"

#Region "Proprietà rentador"
    ''' <summary>
    ''' Only the up-down handlers check SwGraficiDatiInCaricamento_internal, so setting values while
    ''' loading does not recolour the series; the colour combo handlers below apply their change
    ''' whether or not the flag is set.
    ''' </summary>
    Private Sub UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza.ValueChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            Try
                ' Combines the up-down value as alpha with the named colour, e.g. 128 and "Red"
                ' give ARGB (128,255,0,0); Convert.ToInt32 rounds the Decimal to the nearest even
                ' integer on .5, and an alpha outside 0-255 or an empty combo selection throws,
                ' which the Catch reports.
                SerieGraficoSLATicketInTempo_internal.Color = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLATicketElaboratiInTempoTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLATicketElaboratiInTempoColore.SelectedItem.ToString))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same colour rule for the out-of-time series, run on every selection change with no loading
    ''' check; a missing selection raises a NullReferenceException that ends in the message box.
    ''' </summary>
    Private Sub ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore.SelectedIndexChanged
        Try
            SerieGraficoSLATicketFuoriTempo_internal.Color = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Alpha change for the out-of-time series; it rereads the current combo colour, so both
    ''' controls must hold valid values before loading ends.
    ''' </summary>
    Private Sub UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza.ValueChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            Try
                SerieGraficoSLATicketFuoriTempo_internal.Color = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLATicketElaboratiFuoriTempoTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLATicketElaboratiFuoriTempoColore.SelectedItem.ToString))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Suspended-ticket series colour, built from the same combo and up-down pair as the other
    ''' series.
    ''' </summary>
    Private Sub ComboBoxGraficiSerieSLATicketSospesiColore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSerieSLATicketSospesiColore.SelectedIndexChanged
        Try
            SerieGraficoSLATicketSospesi_internal.Color = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLATicketSospesiTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLATicketSospesiColore.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Suspended-ticket alpha, skipped while chart settings are being loaded.
    ''' </summary>
    Private Sub UpDownGraficiSerieSLATicketSospesiTrasparenza_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSerieSLATicketSospesiTrasparenza.ValueChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            Try
                SerieGraficoSLATicketSospesi_internal.Color = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLATicketSospesiTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLATicketSospesiColore.SelectedItem.ToString))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Minimum-SLA series colour, same alpha-plus-name rule.
    ''' </summary>
    Private Sub ComboBoxGraficiSerieSLATicketSLAMinimoColore_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSerieSLATicketSLAMinimoColore.SelectedIndexChanged
        Try
            SerieGraficoSLATicketSLAMinimo_internal.Color = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLATicketSLAMinimoTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLATicketSLAMinimoColore.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Minimum-SLA alpha, skipped while chart settings are being loaded.
    ''' </summary>
    Private Sub UpDownGraficiSerieSLATicketSLAMinimoTrasparenza_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSerieSLATicketSLAMinimoTrasparenza.ValueChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            Try
                SerieGraficoSLATicketSLAMinimo_internal.Color = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLATicketSLAMinimoTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLATicketSLAMinimoColore.SelectedItem.ToString))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Sets no property here: the whole bar chart is rebuilt through DisegnaGraficoBarreSLA, and
    ''' only outside loading.
    ''' </summary>
    Private Sub CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiSerieSLATicketSLAMinimoMostraComeLineaSolo2D.CheckedChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            DisegnaGraficoBarreSLA()
        End If
    End Sub

    ''' <summary>
    ''' One shadow colour, built from one combo and one up-down, is copied onto all five SLA series;
    ''' if a step throws, the series assigned before it keep the new shadow and the rest keep the
    ''' old one.
    ''' </summary>
    Private Sub ComboBoxGraficiSerieSLAColoreOmbra_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSerieSLAOmbraColore.SelectedIndexChanged
        Try
            SerieGraficoSLATicketTutti_internal.ShadowColor = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLAOmbraTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLAOmbraColore.SelectedItem.ToString))
            SerieGraficoSLATicketInTempo_internal.ShadowColor = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLAOmbraTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLAOmbraColore.SelectedItem.ToString))
            SerieGraficoSLATicketFuoriTempo_internal.ShadowColor = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLAOmbraTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLAOmbraColore.SelectedItem.ToString))
            SerieGraficoSLATicketSospesi_internal.ShadowColor = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLAOmbraTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLAOmbraColore.SelectedItem.ToString))
            SerieGraficoSLATicketSLAMinimo_internal.ShadowColor = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLAOmbraTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLAOmbraColore.SelectedItem.ToString))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

    ''' <summary>
    ''' Shadow alpha change, applied to the same five series in the same order, only outside
    ''' loading.
    ''' </summary>
    Private Sub UpDownGraficiSerieSLATrasparenzaOmbra_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSerieSLAOmbraTrasparenza.ValueChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            Try
                SerieGraficoSLATicketTutti_internal.ShadowColor = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLAOmbraTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLAOmbraColore.SelectedItem.ToString))
                SerieGraficoSLATicketInTempo_internal.ShadowColor = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLAOmbraTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLAOmbraColore.SelectedItem.ToString))
                SerieGraficoSLATicketFuoriTempo_internal.ShadowColor = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLAOmbraTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLAOmbraColore.SelectedItem.ToString))
                SerieGraficoSLATicketSospesi_internal.ShadowColor = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLAOmbraTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLAOmbraColore.SelectedItem.ToString))
                SerieGraficoSLATicketSLAMinimo_internal.ShadowColor = Color.FromArgb(Convert.ToInt32(UpDownGraficiSerieSLAOmbraTrasparenza.Value), Color.FromName(ComboBoxGraficiSerieSLAOmbraColore.SelectedItem.ToString))
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shadow offset goes to all five series as an Int32, with Decimal values rounded by
    ''' Convert.ToInt32; this handler runs even while loading.
    ''' </summary>
    Private Sub UpDownGraficiSerieSLAOffsetOmbra_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGraficiSerieSLAOmbraOffset.ValueChanged
        Try
            SerieGraficoSLATicketTutti_internal.ShadowOffset = Convert.ToInt32(UpDownGraficiSerieSLAOmbraOffset.Value)
            SerieGraficoSLATicketInTempo_internal.ShadowOffset = Convert.ToInt32(UpDownGraficiSerieSLAOmbraOffset.Value)
            SerieGraficoSLATicketFuoriTempo_internal.ShadowOffset = Convert.ToInt32(UpDownGraficiSerieSLAOmbraOffset.Value)
            SerieGraficoSLATicketSospesi_internal.ShadowOffset = Convert.ToInt32(UpDownGraficiSerieSLAOmbraOffset.Value)
            SerieGraficoSLATicketSLAMinimo_internal.ShadowOffset = Convert.ToInt32(UpDownGraficiSerieSLAOmbraOffset.Value)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub


    ''' <summary>
    ''' DrawingStyle is a chart custom property set by name; checked gives "Cylinder" on all five
    ''' series, unchecked stores Nothing instead of naming another style.
    ''' </summary>
    Private Sub CheckBoxGraficiSerieSLAMostraColonneComeCilindri_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiSerieSLAMostraColonneComeCilindri.CheckedChanged
        If CheckBoxGraficiSerieSLAMostraColonneComeCilindri.Checked = True Then
            SerieGraficoSLATicketTutti_internal.Item("DrawingStyle") = "Cylinder"
            SerieGraficoSLATicketInTempo_internal.Item("DrawingStyle") = "Cylinder"
            SerieGraficoSLATicketFuoriTempo_internal.Item("DrawingStyle") = "Cylinder"
            SerieGraficoSLATicketSospesi_internal.Item("DrawingStyle") = "Cylinder"
            SerieGraficoSLATicketSLAMinimo_internal.Item("DrawingStyle") = "Cylinder"
        Else
            SerieGraficoSLATicketTutti_internal.Item("DrawingStyle") = Nothing
            SerieGraficoSLATicketInTempo_internal.Item("DrawingStyle") = Nothing
            SerieGraficoSLATicketFuoriTempo_internal.Item("DrawingStyle") = Nothing
            SerieGraficoSLATicketSospesi_internal.Item("DrawingStyle") = Nothing
            SerieGraficoSLATicketSLAMinimo_internal.Item("DrawingStyle") = Nothing
        End If
    End Sub

    ''' <summary>
    ''' In a 3D chart area IsClustered draws the series side by side rather than in depth rows;
    ''' changes are ignored while loading.
    ''' </summary>
    Private Sub CheckBoxAreaDisegno3DRaggruppaValori_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxAreaDisegno3DRaggruppaValori.CheckedChanged
        If SwGraficiDatiInCaricamento_internal = False Then
            AreaDisegnoGrafico_internal.Area3DStyle.IsClustered = CheckBoxAreaDisegno3DRaggruppaValori.Checked()
        End If
    End Sub
#End Region
#End Region

#Region "Gestione Torta"
    ''' <summary>
    ''' Each time the composition tab is entered the pie option is forced on; a CheckedChanged
    ''' handler on that radio button fires only if it was not already checked.
    ''' </summary>
    Private Sub TabPageGraficiSerieComposizione_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPageGraficiSerieComposizione.Enter
        RadioButtonMostraGraficoComeTorta.Checked = True
    End Sub

#Region "Proprietà rentador"
    Private Sub ComboBoxGraficiSerieComposizioneSchemaColori_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxGraficiSerieComposizioneSchemaColori.SelectedIndexChanged
        Try
            ' The combo text must match a ChartColorPalette member name exactly, e.g. "Bright"
            ' parses to ChartColorPalette.Bright; any other text makes Enum.Parse throw an
            ' ArgumentException, shown in the message box.
            SerieGraficoComposizione_internal.Palette = CType([Enum].Parse(GetType(System.Windows.Forms.DataVisualization.Charting.ChartColorPalette), ComboBoxGraficiSerieComposizioneSchemaColori.SelectedItem.ToString), System.Windows.Forms.DataVisualization.Charting.ChartColorPalette)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub

#End Region

#Region "Gestione Legenda"

    ''' <summary>
    ''' Labels are hidden by painting them transparent, not removed, so they still take part in the
    ''' pie layout.
    ''' </summary>
    Private Sub CheckBoxGraficiSerieComposizioneMostraEtichette_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiSerieComposizioneMostraEtichette.CheckedChanged
        If CheckBoxGraficiSerieComposizioneMostraEtichette.Checked Then
            SerieGraficoComposizione_internal.LabelForeColor = Color.Black
        Else
            SerieGraficoComposizione_internal.LabelForeColor = Color.Transparent
        End If
    End Sub

    ''' <summary>
    ''' Sets the PieLabelStyle custom property to put labels outside or inside the slices; the
    ''' handler name does not match the control it handles.
    ''' </summary>
    Private Sub CheckBoxGraficiSerieComposizioneUsaSmartLabel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiSerieComposizioneEtichetteEsterne.CheckedChanged
        If CheckBoxGraficiSerieComposizioneEtichetteEsterne.Checked Then
            SerieGraficoComposizione_internal.Item("PieLabelStyle") = "Outside"
        Else
            SerieGraficoComposizione_internal.Item("PieLabelStyle") = "Inside"
        End If
    End Sub

#End Region

#Region "Proprietà legenda"
    ''' <summary>
    ''' Showing values changes the point data, so the pie is redrawn in full rather than updated
    ''' through a property.
    ''' </summary>
    Private Sub CheckBoxGraficiSerieComposizioneMostraValori_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiSerieComposizioneMostraValori.CheckedChanged
        DisegnaGraficoTorta()
    End Sub

    Private Sub CheckBoxGraficiSerieComposizioneMostraValoriPercentuali_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiSerieComposizioneMostraValoriPercentuali.CheckedChanged
        DisegnaGraficoTorta()
    End Sub

    ''' <summary>
    ''' TextChanged fires on every keystroke, so the pie is redrawn for each partial format string
    ''' typed.
    ''' </summary>
    Private Sub TextBoxGraficiSerieComposizioneFormatoValorePercentuale_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxGraficiSerieComposizioneFormatoValorePercentuale.TextChanged
        DisegnaGraficoTorta()
    End Sub
#End Region
#End Region

#Region "Gestione Backlog"
    ''' <summary>
    ''' Backlog value display also goes through a full redraw of the line chart.
    ''' </summary>
    Private Sub CheckBoxGraficiSerieBacklogMostraValori_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxGraficiSerieBacklogMostraValori.CheckedChanged
        DisegnaGraficoLinea()
    End Sub
#End Region

#End Region

#Region "Gestione Lingua"
    ''' <summary>
    ''' Fills the language combo with six resource names in a fixed order and selects the one
    ''' matching the current UI culture, falling back to Italian.
    ''' </summary>
    Sub CaricaComboBoxSceltaLingua()
        ' Variabili per la comparazione
        Dim LinguaItaliana As CultureInfo
        Dim LinguaInglese As CultureInfo
        Dim LinguaFrancese As CultureInfo
        Dim LinguaTedesca As CultureInfo
        Dim LinguaSpagnola As CultureInfo
        Dim LinguaPortoghese As CultureInfo

        ' Definisco le lingue supportate
        LinguaItaliana = New CultureInfo("it-IT")
        LinguaInglese = New CultureInfo("en-US")
        LinguaFrancese = New CultureInfo("fr-FR")
        LinguaTedesca = New CultureInfo("de-DE")
        LinguaSpagnola = New CultureInfo("es-ES")
        LinguaPortoghese = New CultureInfo("pt-PT")

        ' Raised before the list is cleared and lowered only after the selection is set, so every
        ' SelectedIndexChanged event caused by this method happens while the flag is True.
        SwComboBoxSceltaLinguaInCaricamento_internal = True

        ' Carico la combobox con tutte le lingue supportate
        ComboBoxSceltaLingua.Items.Clear()
        ComboBoxSceltaLingua.Items.Add(My.Resources.Italiano)
        ComboBoxSceltaLingua.Items.Add(My.Resources.Inglese)
        ComboBoxSceltaLingua.Items.Add(My.Resources.Francese)
        ComboBoxSceltaLingua.Items.Add(My.Resources.Tedesco)
        ComboBoxSceltaLingua.Items.Add(My.Resources.Spagnolo)
        ComboBoxSceltaLingua.Items.Add(My.Resources.Portoghese)

        Dim SceltaUtente As String
        ' The culture name is compared as exact text, e.g. "fr-FR" selects French, but "en-GB" or
        ' the neutral "fr" match none of the six and fall through to Italian.
        SceltaUtente = System.Threading.Thread.CurrentThread.CurrentUICulture.ToString

        ' Confronto la lingua scelta dall'utente e la posiziono in combobox
        If SceltaUtente = LinguaItaliana.ToString Then
            ' Tutto ok, passo alla lingua italiana
            ComboBoxSceltaLingua.SelectedItem = My.Resources.Italiano
        Else
            ' Confronto la selezione dell'utente con le altre linguaggi supportati
            If SceltaUtente = LinguaInglese.ToString Then
                ComboBoxSceltaLingua.SelectedItem = My.Resources.Inglese
            ElseIf SceltaUtente = LinguaFrancese.ToString Then
                ComboBoxSceltaLingua.SelectedItem = My.Resources.Francese
            ElseIf SceltaUtente = LinguaTedesca.ToString Then
                ComboBoxSceltaLingua.SelectedItem = My.Resources.Tedesco
            ElseIf SceltaUtente = LinguaSpagnola.ToString Then
                ComboBoxSceltaLingua.SelectedItem = My.Resources.Spagnolo
            ElseIf SceltaUtente = LinguaPortoghese.ToString Then
                ComboBoxSceltaLingua.SelectedItem = My.Resources.Portoghese
            Else
                ' Fallback for any culture not in the list; SelectedItem is matched against the
                ' resource strings added above.
                ComboBoxSceltaLingua.SelectedItem = My.Resources.Italiano
            End If
        End If

        ' Lowered only here, so code outside this method that reads the flag sees loading as
        ' finished only once the selection has been set.
        SwComboBoxSceltaLinguaInCaricamento_internal = False

    End Sub
#End Region

#Region "Gestione Asset"
    ''' <summary>
    ''' Copies each top-level connection from the main window's asset tree into AlberoConnessioni,
    ''' choosing node kind and icon from the database version, and turns off both move buttons when
    ''' there are fewer than two connections.
    ''' </summary>
    Sub CaricaAlberoConnessioni()
        ' The image list is assigned before any node is added so the ImageIndex values set below
        ' refer to this list.
        AlberoConnessioni.ImageList = Icone_internal.ImageListDinamica

        ' Only the root nodes of the source tree are read; their Tag objects are accessed
        ' late-bound by property name, so each Tag must expose these four properties.
        For Each NodoTreeView As TreeNode In FinestraMDIMain_global.Asset1.Albero.Nodes
            Dim nomeServer, nomeDatabase, testoNodo As String
            Dim versioneDatabase As Version
            Dim dataNonVisualizzareScadenzaLicenza As Date

            ' New nodes are built instead of reusing the source nodes, because a TreeNode can
            ' belong to only one TreeView at a time.
            nomeServer = CStr(NodoTreeView.Tag.NomeServer)
            nomeDatabase = CStr(NodoTreeView.Tag.NomeDataBase)
            versioneDatabase = CType(NodoTreeView.Tag.VersioneDataBase, Version)
            dataNonVisualizzareScadenzaLicenza = CType(NodoTreeView.Tag.NonVisualizzareScadenzaLicenzaFinoAData, Date)

            ' Builds text such as "SRV\DB (3.1" from server, database, major and minor; the
            ' closing part is added below.
            testoNodo = nomeServer + "\" + nomeDatabase + " (" &
                        versioneDatabase.Major & "." &
                        versioneDatabase.Minor

            ' Version 3.1.2 gives "SRV\DB (3.1 SP2)" and 3.1.0 gives "SRV\DB (3.1)"; Build is -1
            ' for a Version made of major and minor only, which also takes the SP branch.
            If versioneDatabase.Build <> 0 Then
                testoNodo += " SP" & versioneDatabase.Build & ")"
            Else
                testoNodo += ")"
            End If

            Dim NodoAlberoConnessioni As New TreeNode(testoNodo)
            Select Case versioneDatabase
                ' Versions below 3.0.0 get the legacy node kind and legacy server icon.
                Case < New Version(3, 0, 0)
                    NodoAlberoConnessioni.Tag = New TipoNodo(TipoNodoAlberoStruttura.DatabaseLegacy)
                    NodoAlberoConnessioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_LEGACY)
                    NodoAlberoConnessioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_LEGACY)
                ' Exactly 3.0.0 shares the DatabaseAsp kind with newer versions but gets the
                ' updatable server icon.
                Case = New Version(3, 0, 0)
                    NodoAlberoConnessioni.Tag = New TipoNodo(TipoNodoAlberoStruttura.DatabaseAsp)
                    NodoAlberoConnessioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_AGGIORNABILE)
                    NodoAlberoConnessioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_AGGIORNABILE)
                ' Anything above 3.0.0 gets the DatabaseAsp kind and the plain server icon.
                Case Else
                    NodoAlberoConnessioni.Tag = New TipoNodo(TipoNodoAlberoStruttura.DatabaseAsp)
                    NodoAlberoConnessioni.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER)
                    NodoAlberoConnessioni.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER)
            End Select

            ' The connection data is copied onto the new TipoNodo tag after the Select, because
            ' the tag object is only created inside each branch.
            NodoAlberoConnessioni.Tag.NomeServer = nomeServer
            NodoAlberoConnessioni.Tag.NomeDataBase = nomeDatabase
            NodoAlberoConnessioni.Tag.VersioneDataBase = versioneDatabase
            NodoAlberoConnessioni.Tag.NonVisualizzareScadenzaLicenzaFinoAData = dataNonVisualizzareScadenzaLicenza
            AlberoConnessioni.Nodes.Add(NodoAlberoConnessioni)
        Next

        ' The buttons are only disabled here, never re-enabled, so with zero or one connection
        ' they stay off for the life of the form.
        If AlberoConnessioni.Nodes.Count < 2 Then
            ButtonSpostaConnessioneInAlto.Enabled = False
            ButtonSpostaConnessioneInBasso.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Moves the selected connection one place up by inserting a copy above it and removing the
    ''' original, after a one-time confirmation, then flags the connections as reordered.
    ''' </summary>
    Private Sub ButtonSpostaConnessioneInAlto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSpostaConnessioneInAlto.Click
        Dim NodoSelezionato As TreeNode
        Dim NodoMuovi As TreeNode
        NodoSelezionato = AlberoConnessioni.SelectedNode

        ' With no selection or with the top node selected the user gets a warning and nothing
        ' changes.
        If Not NodoSelezionato Is Nothing Then
            If NodoSelezionato.Index > 0 Then
                Dim Res As DialogResult
                ' The confirmation is asked only until the user first answers Yes; answering No
                ' leaves the flag False, so the question comes back on the next click.
                If SwAvvisoRicaricaConnessioniGiàVisualizzato_internal = False Then
                    ' MsgBoxResult and DialogResult use the same numeric value for Yes, so the
                    ' cast result can be compared with DialogResult.Yes.
                    Res = CType(MsgBox(My.Resources.Questa_azione_ricaricherà_l_intera_struttura & ". " & My.Resources.Confermi_l_esecuzione, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione), DialogResult)
                Else
                    Res = DialogResult.Yes
                End If

                If Res = DialogResult.Yes Then
                    ' Both flags are set before the tree changes; SwConnessioniRiordinate_internal
                    ' records that the order differs from the one loaded.
                    SwAvvisoRicaricaConnessioniGiàVisualizzato_internal = True
                    SwConnessioniRiordinate_internal = True

                    ' Inserting at Index-1 before removing pushes the original down one slot, e.g.
                    ' selected at 2: copy goes to 1, original moves to 3, then is removed, leaving
                    ' the copy at 1.
                    NodoMuovi = AlberoConnessioni.Nodes.Insert(NodoSelezionato.Index - 1, NodoSelezionato.Text)
                    ' The copy shares the same Tag object, so node kind, server, database, version
                    ' and licence date carry over unchanged.
                    NodoMuovi.Tag = NodoSelezionato.Tag
                    NodoSelezionato.Remove()

                    ' The copy was made from text only, so its icons are chosen again from the
                    ' version with the same three-way rule used when loading.
                    Select Case CType(NodoMuovi.Tag.VersioneDataBase, Version)
                        Case < New Version(3, 0, 0)
                            NodoMuovi.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_LEGACY)
                            NodoMuovi.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_LEGACY)
                        Case = New Version(3, 0, 0)
                            NodoMuovi.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_AGGIORNABILE)
                            NodoMuovi.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_AGGIORNABILE)
                        Case Else
                            NodoMuovi.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER)
                            NodoMuovi.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER)
                    End Select

                    ' Selecting the moved node keeps it selected, so repeated clicks keep moving
                    ' the same connection upward.
                    AlberoConnessioni.SelectedNode = NodoMuovi
                    Exit Sub
                End If
            Else
                MsgBox(My.Resources.Impossibile_spostare_l_oggetto_più_in_alto_nell_elenco, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Exit Sub
            End If

        Else
            MsgBox(My.Resources.Selezionare_una_connessione_da_spostare, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If
    End Sub
#End Region

End Class
