''' <summary>
''' Presents a list of "from" operations inside a fixed frame that scrolls a taller inner list
''' control vertically. Data calls such as loading, adding, renaming, renumbering and removing links
''' are passed unchanged to the inner control, and adding also passes fixed margins. The inner
''' control raises events when its content needs a scrollbar or no longer needs one. Scrolling by
''' bar or by mouse wheel sets the inner control's Top to minus the scrollbar value, so the frame's
''' clipping shows the wanted slice. The inner control's request to remove a link is re-raised to
''' this control's own subscribers.
''' </summary>
Public Class ListaOperazioniFromControlloFisso

    Private Const DISTANZA_DAL_BORDO_SUPERIORE As Integer = 5 'pixels
    Private Const DISTANZA_DAL_BORDO_SINISTRO As Integer = 0 'pixels

    ''' <summary>
    ''' Chooses the mouse-wheel step; nothing in this class changes it, so each wheel notch moves by
    ''' LargeChange.
    ''' </summary>
    Private TipoSaltoScrollBar_internal As TipoSaltoScrollBar = TipoSaltoScrollBar.LARGE_CHANGE
    ''' <summary>
    ''' Highest Value the GUI can reach, Maximum - LargeChange + 1; the wheel handler clamps to it,
    ''' and it is set back to 0 when the bar is hidden.
    ''' </summary>
    Private ScrollBarMaximumImpostabileDaGUI_internal As Integer = 0
    Private ControlloPadre_internal As ListaOperazioniControlloContenuto_virtual

    Public Event RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1OperazioneFrom As Guid, ByVal SIDTipoSoluzione2OperazioneFrom As Guid, ByVal SIDTipoSoluzione3OperazioneFrom As Guid, ByVal CodiceOperazioneGoTo As Integer)

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
    End Sub

    ''' <summary>
    ''' Keeps the parent reference here and hands the same reference to the inner list.
    ''' </summary>
    Sub CaricaDati(ByRef ControlloPadre As ListaOperazioniControlloContenuto_virtual)

        ControlloPadre_internal = ControlloPadre

        ControlloListaControlliScorrevole.CaricaDati(ControlloPadre_internal)

    End Sub

    Function AggiungiOperazioneFrom(ByVal CodiceOperazioneFrom As Integer, ByVal DescrizioneOperazioneFrom As String, _
                                                                           ByVal SIDTipoSoluzione1 As Guid, _
                                                                           ByVal SIDTipoSoluzione2 As Guid, _
                                                                           ByVal SIDTipoSoluzione3 As Guid) As ListaOperazioniFromControlloContenuto
        ' Every new entry is placed 5 pixels from the top and flush with the left edge; the inner
        ' control creates it and returns it to the caller.
        Return ControlloListaControlliScorrevole.AggiungiOperazioneFrom(DISTANZA_DAL_BORDO_SUPERIORE, DISTANZA_DAL_BORDO_SINISTRO, CodiceOperazioneFrom, DescrizioneOperazioneFrom, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3)

    End Function

    Sub RimuoviCollegamentoOperazioneFrom(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1 As Guid, _
                                                                                 ByVal SIDTipoSoluzione2 As Guid, _
                                                                                 ByVal SIDTipoSoluzione3 As Guid)


        ControlloListaControlliScorrevole.RimuoviCollegamentoOperazioneFrom(CodiceOperazioneFrom, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3)

    End Sub

    Sub EseguiRinominaOperazione(ByVal CodiceOperazione As Integer, ByVal NuovaDescrizioneOperazione As String)

        ControlloListaControlliScorrevole.EseguiRinominaOperazione(CodiceOperazione, NuovaDescrizioneOperazione)

    End Sub

    Sub RimuoviCollegamentiOperazioneEliminataConRenumber(ByVal CodiceOperazioneEliminata As Integer)

        ControlloListaControlliScorrevole.RimuoviCollegamentiOperazioneEliminata(CodiceOperazioneEliminata)

    End Sub

    Sub ModificaCodiceOperazione(ByVal CodiceOperazione As Integer, ByVal NuovoCodiceOperazione As Integer)

        ControlloListaControlliScorrevole.ModificaCodiceOperazione(CodiceOperazione, NuovoCodiceOperazione)

    End Sub

    Public Sub EliminaTuttiIControlli()

        ControlloListaControlliScorrevole.EliminaTuttiIControlli()

    End Sub

    Public Sub NascondiScrollBarVerticale()

        ' Value and the reachable limit are reset before hiding, and the inner list goes back to
        ' Top 0, so no content is left scrolled out of view with no bar to bring it back.
        ScrollBarVerticale.Value = 0
        ScrollBarMaximumImpostabileDaGUI_internal = 0
        ScrollBarVerticale.Hide()
        ControlloListaControlliScorrevole.Top = 0

    End Sub

    Public ReadOnly Property AltezzaControlloNellaLista As Integer
        Get
            Return ControlloListaControlliScorrevole.AltezzaControlloNellaLista
        End Get
    End Property

    Public ReadOnly Property LarghezzaControlloNellaLista As Integer
        Get
            Return ControlloListaControlliScorrevole.LarghezzaControlloNellaLista
        End Get
    End Property

    Private Sub ListaControlliControlloFisso_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub ListaControlliEsterna_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' A new frame height changes how much of the list fits, so the inner control recomputes
        ' its height.
        ControlloListaControlliScorrevole.RicalcolaEImpostaNuovaAltezzaListaControlliInterna()

    End Sub

    Private Sub ListaControlliEsterna_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel

        Dim ValoreScroll As Integer

        Select Case TipoSaltoScrollBar_internal

            Case TipoSaltoScrollBar.SMALL_CHANGE

                ValoreScroll = ScrollBarVerticale.SmallChange

            Case Else

                ValoreScroll = ScrollBarVerticale.LargeChange

        End Select

        ' A negative Delta means the wheel turned toward the user, so the list scrolls down and
        ' Value grows. Example: Value 40, step 20, reachable limit 50 gives 60, which is clamped
        ' to 50.
        If e.Delta < 0 Then

            If ScrollBarVerticale.Value + ValoreScroll <= ScrollBarMaximumImpostabileDaGUI_internal Then
                ScrollBarVerticale.Value += ValoreScroll
            Else
                ScrollBarVerticale.Value = ScrollBarMaximumImpostabileDaGUI_internal
            End If

        Else

            ' Scrolling up stops at 0. Example: Value 10, step 20 would give -10, so Value becomes
            ' 0.
            If ScrollBarVerticale.Value - ValoreScroll >= 0 Then
                ScrollBarVerticale.Value -= ValoreScroll
            Else
                ScrollBarVerticale.Value = 0
            End If

        End If

        ' Value 50 gives Top -50, which moves the list up by 50 pixels inside the frame.
        ControlloListaControlliScorrevole.Top = 0 - ScrollBarVerticale.Value

    End Sub

    Private Sub ScrollBarVerticale_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles ScrollBarVerticale.Scroll
        ControlloListaControlliScorrevole.Top = 0 - ScrollBarVerticale.Value
    End Sub

    Private Sub ControlloListaControlliControlloScorrevole_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloListaControlliScorrevole.Load

        ' Sets the first reachable limit from the scrollbar's values at load time, before any show
        ' event adjusts Maximum.
        ScrollBarMaximumImpostabileDaGUI_internal = ScrollBarVerticale.Maximum - ScrollBarVerticale.LargeChange + 1

    End Sub

    Private Sub ControlloListaControlliControlloScorrevole_MostraVerticalScrollBar(ByVal AltezzaLista As Integer, ByVal AltezzaControllo As Integer) Handles ControlloListaControlliScorrevole.ListaControlliControlloScorrevole_MostraVerticalScrollBar

        ' The reachable value, Maximum - LargeChange + 1, is the list height minus the visible height.
        ScrollBarVerticale.Maximum = AltezzaLista - Me.Height + ScrollBarVerticale.LargeChange - 1
        ' Example: list height 300, frame height 200, LargeChange 20 give Maximum 300 - 200 + 20 -
        ' 1 = 119. The reachable limit is 119 - 20 + 1 = 100, so the last 100 pixels of the list
        ' can be scrolled into view.
        ScrollBarMaximumImpostabileDaGUI_internal = ScrollBarVerticale.Maximum - ScrollBarVerticale.LargeChange + 1

        ScrollBarVerticale.Show()

    End Sub

    Private Sub ControlloListaControlliControlloScorrevole_NascondiVerticalScrollBar() Handles ControlloListaControlliScorrevole.ListaControlliControlloScorrevole_NascondiVerticalScrollBar

        NascondiScrollBarVerticale()

    End Sub

    Private Sub ControlloListaControlliControlloScorrevole_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloListaControlliScorrevole.Resize

        Try

            ' Any exception from the recompute is caught and dropped, so the resize ends with the
            ' layout unchanged and nothing reaches the caller.
            ControlloListaControlliScorrevole.RicalcolaEImpostaNuovaAltezzaListaControlliInterna()

        Catch ex As Exception
            Exit Sub
        End Try

    End Sub

    Private Sub ControlloListaControlliScorrevole_RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(ByVal CodiceOperazioneFrom As Integer,
                                                                                                         ByVal SIDTipoSoluzione1OperazioneFrom As System.Guid,
                                                                                                         ByVal SIDTipoSoluzione2OperazioneFrom As System.Guid,
                                                                                                         ByVal SIDTipoSoluzione3OperazioneFrom As System.Guid,
                                                                                                         ByVal CodiceOperazioneGoTo As Integer) Handles ControlloListaControlliScorrevole.RichiestaRimozioneCollegamentoOperazioneSenzaRenumber

        ' The arguments pass through unchanged, so the code that holds this frame decides how to
        ' remove the link.
        RaiseEvent RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(CodiceOperazioneFrom, SIDTipoSoluzione1OperazioneFrom, SIDTipoSoluzione2OperazioneFrom, SIDTipoSoluzione3OperazioneFrom, CodiceOperazioneGoTo)

    End Sub

End Class
