''' <summary>
''' Frames a ListaControlliControlloScorrevole child inside a control of its own and scrolls it by
''' setting the child's Top to the negative of ScrollBarVerticale.Value. The child measures its
''' content height and raises events to show or hide the scrollbar. On show, this control sizes the
''' bar's range to the overflow. On hide, it resets the value and the child's position. Mouse wheel
''' and scrollbar moves both stay within ScrollBarMaximumImpostabileDaGUI_internal, the highest
''' Value a user can reach, which a WinForms scrollbar limits to Maximum - LargeChange + 1.
''' CaricaDati chooses whether one wheel notch moves by SmallChange or by LargeChange.
''' </summary>
Public Class ListaControlliControlloFisso

    Private Const DISTANZA_DAL_BORDO_SUPERIORE As Integer = 5
    Private Const DISTANZA_DAL_BORDO_SINISTRO As Integer = 0

    ''' <summary>
    ''' Wheel steps use LargeChange until CaricaDati sets another value.
    ''' </summary>
    Private TipoSaltoScrollBar_internal As TipoSaltoScrollBar = TipoSaltoScrollBar.LARGE_CHANGE
    ''' <summary>
    ''' Upper limit for Value in the wheel handler. It is zero while the bar is hidden, so the wheel
    ''' keeps Value at 0 then.
    ''' </summary>
    Private ScrollBarMaximumImpostabileDaGUI_internal As Integer = 0

#Region "Inizializzazioni Controllo"

    Public Sub CaricaDati(ByVal TipoSaltoScrollbar As TipoSaltoScrollBar)

        TipoSaltoScrollBar_internal = TipoSaltoScrollbar

    End Sub

#End Region

#Region "Metodi e Proprieta' Pubbliche"

    ''' <summary>
    ''' New rows are placed 5 pixels below the top and flush left. The returned row is already added
    ''' and the list height has been recalculated.
    ''' </summary>
    Public Function AggiungiOggettoControllo() As ListaControlliControlloContenuto

        Return ControlloListaControlliScorrevole.AggiungiOggettoControllo(DISTANZA_DAL_BORDO_SUPERIORE, DISTANZA_DAL_BORDO_SINISTRO)

    End Function

    Public Sub EliminaTuttiIControlli()

        ControlloListaControlliScorrevole.EliminaTuttiIControlli()

    End Sub

    ''' <summary>
    ''' Value and the limit are reset together with the child's Top, so the list shows from its
    ''' first row. Zeroing the limit also keeps later wheel events at 0.
    ''' </summary>
    Public Sub NascondiScrollBarVerticale()

        ScrollBarVerticale.Value = 0

        ScrollBarMaximumImpostabileDaGUI_internal = 0

        ScrollBarVerticale.Hide()

        ControlloListaControlliScorrevole.Top = 0

    End Sub

    Public ReadOnly Property AltezzaControlloNellaLista() As Integer
        Get

            Return ControlloListaControlliScorrevole.AltezzaControlloNellaLista

        End Get
    End Property

    Public ReadOnly Property LarghezzaControlloNellaLista() As Integer
        Get

            Return ControlloListaControlliScorrevole.LarghezzaControlloNellaLista

        End Get
    End Property

#End Region

#Region "Eventi"

    Private Sub ListaControlliControlloFisso_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' The child compares its content height with its parent's height, so a resize of this frame
    ''' must redo the show or hide decision.
    ''' </summary>
    Private Sub ListaControlliEsterna_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ControlloListaControlliScorrevole.RicalcolaEImpostaNuovaAltezzaListaControlliInterna()

    End Sub

    Private Sub ListaControlliEsterna_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel

        Dim ValoreCambiamentoScrollBar As Integer

        ' Any setting other than SMALL_CHANGE uses LargeChange.
        If TipoSaltoScrollBar_internal = TipoSaltoScrollBar.SMALL_CHANGE Then

            ValoreCambiamentoScrollBar = ScrollBarVerticale.SmallChange

        Else

            ValoreCambiamentoScrollBar = ScrollBarVerticale.LargeChange

        End If

        ' A negative Delta scrolls down, raising Value up to the limit. For example, Value 240,
        ' step 20 and limit 250 give 250, not 260. A positive Delta scrolls up but never below 0.
        If e.Delta < 0 Then

            If ScrollBarVerticale.Value + ValoreCambiamentoScrollBar <= ScrollBarMaximumImpostabileDaGUI_internal Then

                ScrollBarVerticale.Value = ScrollBarVerticale.Value + ValoreCambiamentoScrollBar

            Else

                ScrollBarVerticale.Value = ScrollBarMaximumImpostabileDaGUI_internal

            End If

        Else

            If ScrollBarVerticale.Value - ValoreCambiamentoScrollBar >= 0 Then

                ScrollBarVerticale.Value = ScrollBarVerticale.Value - ValoreCambiamentoScrollBar

            Else

                ScrollBarVerticale.Value = 0

            End If

        End If

        ' Shifting the child up by Value shows the lower rows. Value 250 puts Top at -250.
        ControlloListaControlliScorrevole.Top = 0 - ScrollBarVerticale.Value

    End Sub

#End Region

#Region "Gestione ScrollBars"

    ''' <summary>
    ''' The scrollbar already keeps its own Value in range, so only the child's offset needs
    ''' updating.
    ''' </summary>
    Private Sub ScrollBarVerticale_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBarVerticale.Scroll

        ControlloListaControlliScorrevole.Top = 0 - ScrollBarVerticale.Value

    End Sub

    Private Sub ControlloListaControlliControlloScorrevole_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloListaControlliScorrevole.Load

        ' Starting limit, taken from the designer's Maximum and LargeChange, until a show event
        ' recomputes it.
        ScrollBarMaximumImpostabileDaGUI_internal = ScrollBarVerticale.Maximum - ScrollBarVerticale.LargeChange + 1

    End Sub

    ''' <summary>
    ''' AltezzaLista is the child's full content height, including the top and bottom margins.
    ''' </summary>
    Private Sub ControlloListaControlliControlloScorrevole_MostraVerticalScrollBar(ByVal AltezzaLista As Integer) Handles ControlloListaControlliScorrevole.ListaControlliControlloScorrevole_MostraVerticalScrollBar

        ' The maximum is set so that the reachable value, Maximum - LargeChange + 1, equals the list
        ' height minus the visible height. For example, 400 - 150 = 250.
        ScrollBarVerticale.Maximum = AltezzaLista - Me.Height + ScrollBarVerticale.LargeChange - 1

        ' Given the Maximum formula above, this equals AltezzaLista - Me.Height.
        ScrollBarMaximumImpostabileDaGUI_internal = ScrollBarVerticale.Maximum - ScrollBarVerticale.LargeChange + 1

        ScrollBarVerticale.Show()

    End Sub

    Private Sub ControlloListaControlliControlloScorrevole_NascondiVerticalScrollBar() Handles ControlloListaControlliScorrevole.ListaControlliControlloScorrevole_NascondiVerticalScrollBar

        NascondiScrollBarVerticale()

    End Sub

    ''' <summary>
    ''' The child's recalculation sets its own Height, which raises this Resize again. Any exception
    ''' from the recalculation, for example with no Parent set yet, is discarded.
    ''' </summary>
    Private Sub ControlloListaControlliControlloScorrevole_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloListaControlliScorrevole.Resize

        Try

            Call ControlloListaControlliScorrevole.RicalcolaEImpostaNuovaAltezzaListaControlliInterna()

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
