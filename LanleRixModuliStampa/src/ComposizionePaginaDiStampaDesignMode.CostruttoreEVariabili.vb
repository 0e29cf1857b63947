' Holds the shared state of a Windows Forms user control: page size, margins, drag flags, a
' picture-box offset, a working rectangle, grid settings and the current text formatting defaults.
' Its constructor builds the designer components, and its Dispose override releases them along
' with the base control.
Imports System.Drawing.Drawing2D.LinearGradientBrush
Imports LanleRix.Classi
Imports LanleRix.Classi.Impaginazione
Imports LanleRix.Classi.Impaginazione.CampiComuniChiamata
Imports LanleRix.Classi.Impaginazione.CampiComuniPaziente
Imports LanleRix.Classi.Impaginazione.CampiComuniVisita
Imports LanleRix.Classi.Impaginazione.CampiComuniPagina
Imports LanleRix.Classi.Impaginazione.CampiSpeciali
Imports LanleRix.Data
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports QRCoder
Imports LanleRix.Classi.Impaginazione.CampiComuniProprietà
Imports LanleRix.Classi.Impaginazione.CampiComuniProprietàAccessori
Imports LanleRix.Classi.Impaginazione.CampiComuniAccessorio
Imports LanleRix.Classi.Impaginazione.ContenutiElenchi
Imports LanleRix.Classi.Impaginazione.Elenchi
Imports LanleRix.Classi.Impaginazione.TipoElencoAggregazionePerTotaleCosti
Imports LanleRix.Classi.Impaginazione.TipoElencoCostiInDettaglio
Imports LanleRix.Classi.Impaginazione.TipoElencoListiniInDettaglio
Imports LanleRix.Classi.Impaginazione.TipoElencoPrenotazioniInDettaglio
Imports LanleRix.Classi.Impaginazione.CampiComuniDatiSpecifici
Imports LanleRix.Classi.Impaginazione.Istogrammi
Partial Public Class ComposizionePaginaDiStampaDesignMode
    Inherits System.Windows.Forms.UserControl

    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Width and height start at -1, a value no real pixel size can take, so an unassigned size can
    ''' be told apart from a set one.
    ''' </summary>
    Private PaginaWidth_internal As Integer = -1
    Private PaginaHeight_internal As Integer = -1
    Private DescrizioneModuloStampa_internal As String = ""
    Private MargineTop_internal As Integer = 30
    Private MargineLeft_internal As Integer = 30
    Private MargineSfondo_internal As Integer = 10
    ''' <summary>
    ''' Both drag flags start False, so no drag is in progress when the control is created.
    ''' </summary>
    Private SwTrascinamentoBordiInCorso_internal As Boolean = False
    Private SwTrascinamentoOggettoInCorso_internal As Boolean = False
    Private PictureBoxOffsetX_internal As Integer = 0
    Private PictureBoxOffsetY_internal As Integer = 0
    ''' <summary>
    ''' The working rectangle starts empty: zero size at the origin.
    ''' </summary>
    Private RettangoloSottileCorrente_internal As Rectangle = New Rectangle(0, 0, 0, 0)
    ''' <summary>
    ''' Snapping to the grid is on by default, but the grid itself is not drawn; each cell is 8 by
    ''' 8.
    ''' </summary>
    Private SwAllineaGriglia_internal As Boolean = True
    Private SwDisegnaGriglia_internal As Boolean = False
    Private LarghezzaGriglia_internal As Integer = 8
    Private AltezzaGriglia_internal As Integer = 8
    ''' <summary>
    ''' Defaults for new text items: Verdana 10 with no bold, italic, underline or border, aligned
    ''' top-left, 160 by 16, black on white.
    ''' </summary>
    Private ParametroNomeFontCorrente_internal As String = "Verdana"
    Private ParametroDimensioneFontCorrente_internal As Integer = 10
    Private ParametroFontBoldCorrente_internal As Boolean = False
    Private ParametroFontItalicCorrente_internal As Boolean = False
    Private ParametroFontUnderlineCorrente_internal As Boolean = False
    Private ParametroFontBorderCorrente_internal As Boolean = False
    Private ParametroAllineamentoTestoOrizzontale_internal As TipoAllineamentoOrizzontale = TipoAllineamentoOrizzontale.SINISTRA
    Private ParametroAllineamentoTestoVerticale_internal As TipoAllineamentoVerticale = TipoAllineamentoVerticale.ALTO
    Private ParametroAltezzaControllo_internal As Integer = 16
    Private ParametroLarghezzaControllo_internal As Integer = 160
    Private ParametroForegroundColorCorrente_internal As Color = Color.Black
    Private ParametroBackgroundColorCorrente_internal As Color = Color.White

    ''' <summary>
    ''' Field initializers run before the rest of this body, so every default above is already in
    ''' place when InitializeComponent runs.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are disposed only on an explicit Dispose and only if the designer created a
        ' container; the base call runs either way.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
