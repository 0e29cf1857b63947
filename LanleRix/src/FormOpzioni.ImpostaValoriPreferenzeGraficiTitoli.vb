' Copies the current state of the options form's chart controls onto properties of
' ChiaviRegistro_internal, in four groups: the chart as a whole, its title, its subtitle and its
' plot area. Each sub reads combo boxes, check boxes and up-down controls and converts their
' values. Colour names go through Color.FromName, enum names go through Enum.Parse against the
' DataVisualization.Charting and System.Drawing types, and Decimal up-down values go through
' Convert.ToInt16. Every setting sits in its own Try with an empty Catch, so a failed read or
' conversion leaves that one property at its previous value and the remaining settings are still
' copied. The combo items' ToString text must match the target enum's member names exactly.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Drawing
Imports LanleRix.Registry
Imports System.Windows.Forms
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms.DataVisualization
Imports System.Security.Cryptography
Imports LanleRix.DBM
Imports LanleRix.ConfigurazioneConnettore

Partial Public Class FormOpzioni
    Inherits Form

#Region "Funzioni  - Grafici - Generale"


    ''' <summary>
    ''' Imposta i valori delle preferenze della parte generale dell'aspetto dei grafici
    ''' </summary>
    Private Sub ImpostaValoriPreferenzeGraficiGenerale()

        ' Each setting has its own Try so that an exception skips only its assignment. No block
        ' depends on another, so blocks can be reordered or added without side effects.
        Try 'Colore 1 dello sfondo

            ' With no selection, SelectedItem is Nothing and ToString throws a
            ' NullReferenceException, which the empty Catch absorbs. An unrecognized colour name
            ' does not throw: Color.FromName returns a colour that is not a known colour, and that
            ' value is stored.
            ChiaviRegistro_internal.GraficiGraficoSfondoBackColor = Color.FromName(ComboBoxGraficiGraficoPrimoColoreSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Colore 2 dello sfondo

            ' This is the secondary colour of the background. The chart uses it only together with
            ' the gradient or hatch style chosen below.
            ChiaviRegistro_internal.GraficiGraficoSfondoBackSecondaryColor = Color.FromName(ComboBoxGraficiGraficoSecondoColoreSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Gradiente dello sfondo

            ' Enum.Parse(Type, String) is case-sensitive and accepts a member name or a numeric
            ' string. Any other text raises an ArgumentException, caught here. The Object it
            ' returns is converted implicitly on assignment.
            ChiaviRegistro_internal.GraficiGraficoBackGradientStyle = [Enum].Parse(GetType(GradientStyle), ComboBoxGraficiGraficoGradienteSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Motivo dello sfondo

            ' The hatch style is parsed the same way as the gradient, against ChartHatchStyle.
            ChiaviRegistro_internal.GraficiGraficoBackHatchStyle = [Enum].Parse(GetType(ChartHatchStyle), ComboBoxGraficiGraficoMotivoSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Colore bordo

            ' Resolved by name like the background colours, with the same behaviour for an unknown
            ' name.
            ChiaviRegistro_internal.GraficiGraficoBorderlineColor = Color.FromName(ComboBoxGraficiGraficoColoreBordo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Tipo bordo

            ' The BorderSkinStyle text is parsed case-sensitively. For example, "Emboss" parses,
            ' while "emboss" throws and leaves the property unchanged.
            ChiaviRegistro_internal.GraficiGraficoBorderSkinStyle = [Enum].Parse(GetType(BorderSkinStyle), ComboBoxGraficiGraficoTipoBordo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Stile bordo

            ' The dash style of the border line is parsed against ChartDashStyle.
            ChiaviRegistro_internal.GraficiGraficoBorderlineDashStyle = [Enum].Parse(GetType(ChartDashStyle), ComboBoxGraficiGraficoStileBordo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Larghezza bordo

            ' NumericUpDown.Value is a Decimal. Convert.ToInt16 rounds it to the nearest integer,
            ' with ties going to the even one, so 2.5 becomes 2 and 3.5 becomes 4. Values outside
            ' the Int16 range raise an OverflowException, which is caught.
            ChiaviRegistro_internal.GraficiGraficoBorderlineWidth = Convert.ToInt16(UpDownGraficiGraficoLarghezzaBordo.Value)

        Catch ex As Exception
        End Try
        Try 'Anti-Aliasing

            ' Enum.Parse also accepts a comma-separated list of names combined by bitwise OR, so
            ' item text such as "Text, Graphics" would parse into a combined value.
            ChiaviRegistro_internal.GraficiGraficoAntiAliasing = [Enum].Parse(GetType(AntiAliasingStyles), ComboBoxGraficiGraficoAntiAliasing.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Qualità A-A del testo

            ' Text anti-aliasing quality is kept separately from the anti-aliasing style above.
            ChiaviRegistro_internal.GraficiGraficoTextAntiAliasingQuality = [Enum].Parse(GetType(TextAntiAliasingQuality), ComboBoxGraficiGraficoQualitàAntiAliasingTesto.SelectedItem.ToString)

        Catch ex As Exception
        End Try

    End Sub

#End Region

#Region "Funzioni  - Grafici - Titolo"

    ''' <summary>
    ''' Imposta tutti i valori delle preferenze per il titolo dei grafici
    ''' </summary>
    Private Sub ImpostaValoriPreferenzeGraficiTitolo()
        Try 'Visible

            ' Reading Checked needs no conversion, so only the property setter itself could reach
            ' the Catch.
            ChiaviRegistro_internal.GraficiTitoloMostraTitolo = CheckBoxGraficiTitoloVisible.Checked

        Catch ex As Exception
        End Try
        Try 'Font

            ' The font name and size share one Try. If no font is selected, ToString throws before
            ' the size line runs, so the size is also left unchanged.
            ChiaviRegistro_internal.GraficiTitoloFontName = ComboBoxGraficiTitoloNomeFont.SelectedItem.ToString
            ' The up-down's Decimal is assigned without an explicit conversion, so any narrowing
            ' depends on the declared type of the target property.
            ChiaviRegistro_internal.GraficiTitoloFontSize = UpDownGraficiTitoloDimensioneFont.Value

        Catch ex As Exception
        End Try
        Try 'Colore testo

            ' The title's text colour follows the same by-name resolution as the other colours.
            ChiaviRegistro_internal.GraficiTitoloForeColor = Color.FromName(ComboBoxGraficiTitoloForeColor.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Orientamento testo

            ' The text orientation is parsed against the Charting TextOrientation enum.
            ChiaviRegistro_internal.GraficiTitoloTextOrientation = [Enum].Parse(GetType(TextOrientation), ComboBoxGraficiTitoloOrientamento.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Ancoraggio

            ' Docking decides which edge of the chart the title is attached to. Its text must be a
            ' Docking member name.
            ChiaviRegistro_internal.GraficiTitoloDocking = [Enum].Parse(GetType(Docking), ComboBoxGraficiTitoloAncoraggio.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Allineamento

            ' ContentAlignment here is the System.Drawing enum. Its members are names such as
            ' "TopLeft" or "MiddleCenter".
            ChiaviRegistro_internal.GraficiTitoloAlignment = [Enum].Parse(GetType(ContentAlignment), ComboBoxGraficiTitoloAllineamento.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Stile del testo

            ' The text style is parsed against the Charting TextStyle enum.
            ChiaviRegistro_internal.GraficiTitoloTextStyle = [Enum].Parse(GetType(TextStyle), ComboBoxGraficiTitoloStile.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Primo colore di sfondo

            ' The title's two background colours, gradient and hatch repeat the chart-level
            ' settings, applied to the title's own controls.
            ChiaviRegistro_internal.GraficiTitoloBackColor = Color.FromName(ComboBoxGraficiTitoloPrimoColoreSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Secondo colore di sfondo

            ChiaviRegistro_internal.GraficiTitoloBackSecondaryColor = Color.FromName(ComboBoxGraficiTitoloSecondoColoreSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Gradiente dello sfondo

            ChiaviRegistro_internal.GraficiTitoloBackGradientStyle = [Enum].Parse(GetType(GradientStyle), ComboBoxGraficiTitoloGradienteSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Motivo dello sfondo

            ChiaviRegistro_internal.GraficiTitoloBackHatchStyle = [Enum].Parse(GetType(ChartHatchStyle), ComboBoxGraficiTitoloMotivoSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Colore bordo

            ChiaviRegistro_internal.GraficiTitoloBorderColor = Color.FromName(ComboBoxGraficiTitoloColoreBordo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Larghezza bordo

            ' The border width uses the same Decimal-to-Int16 rounding, so 1.5 becomes 2 and 0.5
            ' becomes 0.
            ChiaviRegistro_internal.GraficiTitoloBorderWidth = Convert.ToInt16(UpDownGraficiTitoloLarghezzaBordo.Value)

        Catch ex As Exception
        End Try
        Try 'Stile bordo

            ChiaviRegistro_internal.GraficiTitoloBorderDashStyle = [Enum].Parse(GetType(ChartDashStyle), ComboBoxGraficiTitoloStileBordo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'offset ombra bordo

            ' The shadow offset is converted the same way. A value of 0 is stored like any other.
            ChiaviRegistro_internal.GraficiTitoloShadowOffset = Convert.ToInt16(UpDownGraficiTitoloOmbraBordo.Value)

        Catch ex As Exception
        End Try
        Try 'colore ombra bordo

            ' The shadow colour is stored even when the offset is 0.
            ChiaviRegistro_internal.GraficiTitoloShadowColor = Color.FromName(ComboBoxGraficiTitoloColoreOmbra.SelectedItem.ToString)

        Catch ex As Exception
        End Try


    End Sub

#End Region

#Region "Funzioni  - Grafici - Sottotitolo"

    ''' <summary>
    ''' Imposta tutti i valori delle preferenze per il Sottotitolo dei grafici
    ''' </summary>
    Private Sub ImpostaValoriPreferenzeGraficiSottotitolo()
        ' The subtitle settings mirror the title block one to one, reading the Sottotitolo
        ' controls into the matching Sottotitolo properties.
        Try 'Visible

            ChiaviRegistro_internal.GraficiSottotitoloMostraSottotitolo = CheckBoxGraficiSottotitoloVisible.Checked

        Catch ex As Exception
        End Try
        Try 'Font

            ' As with the title, a missing font selection also skips the size assignment that
            ' follows.
            ChiaviRegistro_internal.GraficiSottotitoloFontName = ComboBoxGraficiSottotitoloNomeFont.SelectedItem.ToString
            ' The Decimal value goes straight to the property, as in the title block.
            ChiaviRegistro_internal.GraficiSottotitoloFontSize = UpDownGraficiSottotitoloDimensioneFont.Value

        Catch ex As Exception
        End Try
        Try 'Colore testo

            ChiaviRegistro_internal.GraficiSottotitoloForeColor = Color.FromName(ComboBoxGraficiSottotitoloForeColor.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Orientamento testo

            ChiaviRegistro_internal.GraficiSottotitoloTextOrientation = [Enum].Parse(GetType(TextOrientation), ComboBoxGraficiSottotitoloOrientamento.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Ancoraggio

            ' Docking is parsed independently of the title's docking, so the title and subtitle
            ' can sit on different edges.
            ChiaviRegistro_internal.GraficiSottotitoloDocking = [Enum].Parse(GetType(Docking), ComboBoxGraficiSottotitoloAncoraggio.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Allineamento

            ChiaviRegistro_internal.GraficiSottotitoloAlignment = [Enum].Parse(GetType(ContentAlignment), ComboBoxGraficiSottotitoloAllineamento.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Stile del testo

            ChiaviRegistro_internal.GraficiSottotitoloTextStyle = [Enum].Parse(GetType(TextStyle), ComboBoxGraficiSottotitoloStile.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Primo colore di sfondo

            ChiaviRegistro_internal.GraficiSottotitoloBackColor = Color.FromName(ComboBoxGraficiSottotitoloPrimoColoreSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Secondo colore di sfondo

            ChiaviRegistro_internal.GraficiSottotitoloBackSecondaryColor = Color.FromName(ComboBoxGraficiSottotitoloSecondoColoreSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Gradiente dello sfondo

            ' This is the subtitle's gradient, read from its own combo.
            ChiaviRegistro_internal.GraficiSottotitoloGradientStyle = [Enum].Parse(GetType(GradientStyle), ComboBoxGraficiSottotitoloGradienteSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Motivo dello sfondo

            ChiaviRegistro_internal.GraficiSottotitoloBackHatchStyle = [Enum].Parse(GetType(ChartHatchStyle), ComboBoxGraficiSottotitoloMotivoSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Colore bordo

            ChiaviRegistro_internal.GraficiSottotitoloBorderColor = Color.FromName(ComboBoxGraficiSottotitoloColoreBordo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Larghezza bordo

            ChiaviRegistro_internal.GraficiSottotitoloBorderWidth = Convert.ToInt16(UpDownGraficiSottotitoloLarghezzaBordo.Value)

        Catch ex As Exception
        End Try
        Try 'Stile bordo

            ChiaviRegistro_internal.GraficiSottotitoloBorderDashStyle = [Enum].Parse(GetType(ChartDashStyle), ComboBoxGraficiSottotitoloStileBordo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'offset ombra bordo

            ' The offset uses the same Int16 rounding as the other widths, so 3.5 becomes 4.
            ChiaviRegistro_internal.GraficiSottotitoloShadowOffset = Convert.ToInt16(UpDownGraficiSottotitoloOmbraBordo.Value)

        Catch ex As Exception
        End Try
        Try 'colore ombra bordo

            ChiaviRegistro_internal.GraficiSottotitoloShadowColor = Color.FromName(ComboBoxGraficiSottotitoloColoreOmbra.SelectedItem.ToString)

        Catch ex As Exception
        End Try


    End Sub

#End Region

#Region "Funzioni  - Grafici - Area di disegno"

    ''' <summary>
    ''' Imposta i valori delle preferenze della parte dell'area di disegno dei grafici
    ''' </summary>
    Private Sub ImpostaValoriPreferenzeGraficiAreaDisegno()

        ' The plot area's background and border settings follow the same read-and-convert pattern
        ' as the chart-level block.
        Try 'Colore 1 dello sfondo

            ChiaviRegistro_internal.GraficiAreaDisegnoBackColor = Color.FromName(ComboBoxGraficiAreaDisegnoPrimoColoreSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Colore 2 dello sfondo

            ChiaviRegistro_internal.GraficiAreaDisegnoBackSecondaryColor = Color.FromName(ComboBoxGraficiAreaDisegnoSecondoColoreSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Gradiente dello sfondo

            ChiaviRegistro_internal.GraficiAreaDisegnoBackGradientStyle = [Enum].Parse(GetType(GradientStyle), ComboBoxGraficiAreaDisegnoGradienteSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Motivo dello sfondo

            ChiaviRegistro_internal.GraficiAreaDisegnoBackHatchStyle = [Enum].Parse(GetType(ChartHatchStyle), ComboBoxGraficiAreaDisegnoMotivoSfondo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Colore bordo

            ChiaviRegistro_internal.GraficiAreaDisegnoBorderColor = Color.FromName(ComboBoxGraficiAreaDisegnoColoreBordo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Larghezza bordo

            ' The border width is rounded to Int16. Anything outside the Int16 range is caught and
            ' ignored.
            ChiaviRegistro_internal.GraficiAreaDisegnoBorderWidth = Convert.ToInt16(UpDownGraficiAreaDisegnoLarghezzaBordo.Value)

        Catch ex As Exception
        End Try
        Try 'Stile bordo

            ChiaviRegistro_internal.GraficiAreaDisegnoBorderDashStyle = [Enum].Parse(GetType(ChartDashStyle), ComboBoxGraficiAreaDisegnoStileBordo.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'offset ombra bordo

            ' The shadow offset of the plot area is converted like the title's offset.
            ChiaviRegistro_internal.GraficiAreaDisegnoShadowOffset = Convert.ToInt16(UpDownGraficiAreaDisegnoOmbraBordo.Value)

        Catch ex As Exception
        End Try
        Try 'colore ombra bordo

            ChiaviRegistro_internal.GraficiAreaDisegnoShadowColor = Color.FromName(ComboBoxGraficiAreaDisegnoColoreOmbra.SelectedItem.ToString)

        Catch ex As Exception
        End Try
        Try 'Area di disegno 3D

            ' The 3D switch is saved on its own. The 3D values below are copied whether or not
            ' this box is checked.
            ChiaviRegistro_internal.GraficiAreaDisegnoEnable3D = CheckBoxAreaDisegnoVisualizza3D.Checked

        Catch ex As Exception
        End Try
        Try 'Area di disegno 3D Angoli di rotazione

            ' This setting comes from a check box, so it has no conversion step that could fail.
            ChiaviRegistro_internal.Grafici3DStyleIsRightAngleAxes = CheckBoxAreaDisegno3DAngoliDiRotazioneFissi.Checked

        Catch ex As Exception
        End Try
        Try 'Area di disegno 3D spessore parete

            ' Wall width, perspective, rotation, inclination, point depth and gap depth all pass
            ' through Convert.ToInt16. For example, a rotation of 30.4 is stored as 30.
            ChiaviRegistro_internal.GraficiAreaDisegno3DStyleWallWidth = Convert.ToInt16(UpDownGraficiAreaDisegno3DSpessoreParete.Value)

        Catch ex As Exception
        End Try
        Try 'Area di disegno 3D Prospettiva

            ' Perspective is stored as a whole number, rounded like the other widths.
            ChiaviRegistro_internal.GraficiAreaDisegno3DStylePerspective = Convert.ToInt16(UpDownGraficiAreaDisegno3DProspettiva.Value)

        Catch ex As Exception
        End Try
        Try 'Area di disegno 3D rotazione

            ' Rotation takes the rounded up-down value, with ties going to the even integer.
            ChiaviRegistro_internal.GraficiAreaDisegno3DStyleRotation = Convert.ToInt16(UpDownGraficiAreaDisegno3DRotazione.Value)

        Catch ex As Exception
        End Try
        Try 'Area di disegno 3D Inclinazione

            ' Inclination is converted the same way, and an out-of-range value leaves the earlier
            ' one in place.
            ChiaviRegistro_internal.GraficiAreaDisegno3DStyleInclination = Convert.ToInt16(UpDownGraficiAreaDisegno3DInclinazione.Value)

        Catch ex As Exception
        End Try
        Try 'Area di disegno 3D Profondità punti

            ' Point depth is rounded to Int16 like the other 3D values.
            ChiaviRegistro_internal.GraficiAreaDisegno3DStylePointDepth = Convert.ToInt16(UpDownGraficiAreaDisegno3DProfonditàPunti.Value)

        Catch ex As Exception
        End Try
        Try 'Area di disegno 3D Distanza punti

            ' This is the last setting. An exception here only skips this property, because the
            ' sub then ends normally.
            ChiaviRegistro_internal.GraficiAreaDisegno3DStylePointGapDepth = Convert.ToInt16(UpDownGraficiAreaDisegno3DDistanzaPunti.Value)

        Catch ex As Exception
        End Try

    End Sub

#End Region


End Class
