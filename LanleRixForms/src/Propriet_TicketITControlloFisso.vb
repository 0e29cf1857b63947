' Pairs a scrolling inner control that holds ticket properties with a vertical scroll bar, and
' scrolls by setting the inner control's Top to the negative of the bar's Value. The public
' methods pass data loading, link edits, renames and code changes straight through to the inner
' control, and one event raised by the inner control is re-raised to this control's own listeners.
' Resize decides whether the bar is shown and recomputes its range. The wheel handlers on the bar
' and on the inner control move the value by LargeChange and clamp it at either end. CaricaDati
' stores the parent reference handed on to the inner control and seeds the bar's Maximum.
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa

Public Class ProprietàTicketITControlloFisso

    ''' <summary>
    ''' Parent list reference kept by CaricaDati and passed to the inner control; no other code in
    ''' this class reads it.
    ''' </summary>
    Private ControlloPadre_internal As ListaOperazioniControlloContenuto_virtual

    Const DISTANZA_DAL_BORDO_SUPERIORE As Integer = 5
    Const DISTANZA_DAL_BORDO_SINISTRO As Integer = 0

    'Tipo del salto della scroll bar del caso
    Private TipoSaltoScrollBar_internal As TipoSaltoScrollBar = TipoSaltoScrollBar.LARGE_CHANGE

    ''' <summary>
    ''' Highest Value a user can reach by dragging or clicking a WinForms scroll bar, which is
    ''' Maximum - LargeChange + 1. For example, Maximum 858 with LargeChange 100 gives 759. It is
    ''' set on Load and again whenever Resize changes Maximum.
    ''' </summary>
    Dim ScrollBarMaximumImpostabileDaGUI_internal As Integer = 0


    ''' <summary>
    ''' Stores the parent, sets the bar's range to the inner control's height as it stands before
    ''' loading, then hands every argument on unchanged. The next Resize replaces that range if the
    ''' inner control is taller than this one.
    ''' </summary>
    Public Sub CaricaDati(ByRef ControlloPadre As ListaOperazioniControlloContenuto_virtual,
                          ByVal SIDTipoProblema1 As Guid,
                          ByVal SIDTipoProblema2 As Guid,
                          ByVal SIDTipoProblema3 As Guid,
                          ByVal TipoOggetto As TipoOggettoOperazionePianoOperativo,
                          ByVal SIDOggetto As Guid,
                          ByVal SwContrattoNessunContratto As Boolean,
                          ByVal SwContrattoUsaContrattoPredefinitoOggetto As Boolean,
                          ByVal SwContrattoSpecificaUnContratto As Boolean,
                          ByVal SIDContratto As Guid,
                          ByVal SIDPriorità As Guid,
                          ByVal SIDCopertura As Guid,
                          ByVal SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto As Boolean,
                          ByVal SwGruppoSupportoSpecificaUnGruppoSupporto As Boolean,
                          ByVal SIDTipoGruppoSupporto1 As Guid,
                          ByVal SIDTipoGruppoSupporto2 As Guid,
                          ByVal SIDGruppoSupporto As Guid,
                          NoteOperazione As String)

        ControlloPadre_internal = ControlloPadre

        ScrollBarVerticale.Maximum = ControlloScorrevoleProprietàTicketIT.Height


        ControlloScorrevoleProprietàTicketIT.CaricaDati(ControlloPadre_internal,
                                                        SIDTipoProblema1,
                                                        SIDTipoProblema2,
                                                        SIDTipoProblema3,
                                                        TipoOggetto,
                                                        SIDOggetto,
                                                        SwContrattoNessunContratto,
                                                        SwContrattoUsaContrattoPredefinitoOggetto,
                                                        SwContrattoSpecificaUnContratto,
                                                        SIDContratto,
                                                        SIDPriorità,
                                                        SIDCopertura,
                                                        SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto,
                                                        SwGruppoSupportoSpecificaUnGruppoSupporto,
                                                        SIDTipoGruppoSupporto1,
                                                        SIDTipoGruppoSupporto2,
                                                        SIDGruppoSupporto,
                                                        NoteOperazione)
    End Sub

    ''' <summary>
    ''' Forwards the GoTo link unchanged. This class stores none of the link data, so the inner
    ''' control holds all of it; the forwarding methods below follow the same pattern.
    ''' </summary>
    Public Sub AggiungiOperazioneGoTo(SIDTipoSoluzione1 As Guid,
                                      SIDTipoSoluzione2 As Guid,
                                      SIDTipoSoluzione3 As Guid,
                                      CodiceOperazioneGoTo As Integer,
                                      TitoloOperazioneGoTo As String)

        ControlloScorrevoleProprietàTicketIT.AggiungiOperazioneGoTo(SIDTipoSoluzione1,
                                                                    SIDTipoSoluzione2,
                                                                    SIDTipoSoluzione3,
                                                                    CodiceOperazioneGoTo,
                                                                    TitoloOperazioneGoTo)
    End Sub


    Public Sub AggiungiOperazioneFrom(CodiceOperazioneFrom As Integer,
                                      TitoloOperazioneFrom As String,
                                      SIDTipoSoluzione1OperazioneFrom As Guid,
                                      SIDTipoSoluzione2OperazioneFrom As Guid,
                                      SIDTipoSoluzione3OperazioneFrom As Guid)

        ControlloScorrevoleProprietàTicketIT.AggiungiOperazioneFrom(CodiceOperazioneFrom,
                                                                    TitoloOperazioneFrom,
                                                                    SIDTipoSoluzione1OperazioneFrom,
                                                                    SIDTipoSoluzione2OperazioneFrom,
                                                                    SIDTipoSoluzione3OperazioneFrom)
    End Sub


    ''' <summary>
    ''' Only the From side's code and three solution-type SIDs identify the link to remove; the
    ''' inner control does the lookup.
    ''' </summary>
    Public Sub RimuoviCollegamentoOperazioneFrom(CodiceOperazioneFrom As Integer,
                                                 SIDTipoSoluzione1OperazioneFrom As Guid,
                                                 SIDTipoSoluzione2OperazioneFrom As Guid,
                                                 SIDTipoSoluzione3OperazioneFrom As Guid)

        ControlloScorrevoleProprietàTicketIT.RimuoviCollegamentoOperazioneFrom(CodiceOperazioneFrom,
                                                                               SIDTipoSoluzione1OperazioneFrom,
                                                                               SIDTipoSoluzione2OperazioneFrom,
                                                                               SIDTipoSoluzione3OperazioneFrom)
    End Sub

    Public Sub RimuoviCollegamentoOperazioneGoToSenzaRenumber(SIDTipoSoluzione1 As Guid,
                                                              SIDTipoSoluzione2 As Guid,
                                                              SIDTipoSoluzione3 As Guid,
                                                              CodiceOperazioneGoTo As Integer)

        ControlloScorrevoleProprietàTicketIT.RimuoviCollegamentoOperazioneGoToSenzaRenumber(SIDTipoSoluzione1,
                                                                                            SIDTipoSoluzione2,
                                                                                            SIDTipoSoluzione3,
                                                                                            CodiceOperazioneGoTo)
    End Sub

    Public Sub EseguiRinominaOperazioneNeiControlliFromEGoTo(CodiceOperazione As Integer, NuovoTitoloOperazione As String)

        ControlloScorrevoleProprietàTicketIT.EseguiRinominaOperazioneNeiControlliFromEGoTo(CodiceOperazione, NuovoTitoloOperazione)

    End Sub

    ''' <summary>
    ''' Takes just the deleted operation's code; removing its links and renumbering are left to the
    ''' inner control.
    ''' </summary>
    Public Sub RimuoviCollegamentiOperazioneEliminataConRenumber(CodiceOperazioneEliminata As Integer)

        ControlloScorrevoleProprietàTicketIT.RimuoviCollegamentiOperazioneEliminataConRenumber(CodiceOperazioneEliminata)

    End Sub

    Public Sub ModificaCodiceOperazione(CodiceOperazione As Integer, NuovoCodiceOperazione As Integer)


        ControlloScorrevoleProprietàTicketIT.ModificaCodiceOperazione(CodiceOperazione, NuovoCodiceOperazione)

    End Sub

    ''' <summary>
    ''' Resets Value before hiding so a later Show starts from the top. It also puts Top back to 0
    ''' so the content is not left shifted with no bar to scroll it back; this matches the hide
    ''' branch of Resize.
    ''' </summary>
    Public Sub NascondiScrollBarVerticale()
        ScrollBarVerticale.Value = 0
        ScrollBarVerticale.Hide()
        ControlloScorrevoleProprietàTicketIT.Top = 0
    End Sub

    Private Sub ProprietàTicketITControlloFisso_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Seeds the reachable maximum from the bar's initial Maximum and LargeChange, before any
        ' Resize has adjusted them.
        ScrollBarMaximumImpostabileDaGUI_internal = ScrollBarVerticale.Maximum - ScrollBarVerticale.LargeChange + 1
    End Sub

    Private Sub ProprietàTicketITControlloFisso_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        ' The bar's width is subtracted even while the bar is hidden, so the content width stays
        ' the same when the bar appears or disappears.
        ControlloScorrevoleProprietàTicketIT.Width = Me.Width - ScrollBarVerticale.Width

        ' Scrolling is needed only when the content is strictly taller than this control; equal
        ' heights take the hide branch.
        If ControlloScorrevoleProprietàTicketIT.Height > Me.Height Then

            ' Leaves room to scroll until only about half a host's height of content remains. For
            ' example, with a 1000-pixel inner control in a 300-pixel host, Maximum = 1000 - 150 +
            ' 8 = 858. An odd host height yields a fractional value, which is converted to Integer
            ' on assignment.
            ScrollBarVerticale.Maximum = ControlloScorrevoleProprietàTicketIT.Height - CDbl(Me.Height / 2) + 8

            'Imposto il massimo impostabile dalla GUI
            ScrollBarMaximumImpostabileDaGUI_internal = ScrollBarVerticale.Maximum - ScrollBarVerticale.LargeChange + 1

            ' Showing the bar does not reset Value, so the current scroll position survives a
            ' resize that keeps the content taller.
            ScrollBarVerticale.Show()

        Else

            ' Content fits, so Value and Top both go back to 0 before hiding; otherwise the
            ' content could stay scrolled with no way back.
            ScrollBarVerticale.Value = 0
            ScrollBarVerticale.Hide()
            ControlloScorrevoleProprietàTicketIT.Top = 0

        End If

    End Sub


    Private Sub ProprietàTicketITControlloFisso_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel


    End Sub

    ''' <summary>
    ''' Each wheel notch moves one LargeChange, clamped at both ends. Unlike the inner control's
    ''' handler, the downward step does not check whether the bar is visible.
    ''' </summary>
    Private Sub ScrollBarVerticale_MouseWheel(sender As Object, e As MouseEventArgs) Handles ScrollBarVerticale.MouseWheel

        If e.Delta > 0 Then  'Rotella verso l'alto

            ' Going up, a Value smaller than one step is clamped to 0 instead of going negative.
            ' For example, 50 with LargeChange 100 becomes 0.
            If ScrollBarVerticale.Value >= ScrollBarVerticale.LargeChange Then

                ScrollBarVerticale.Value = ScrollBarVerticale.Value - ScrollBarVerticale.LargeChange

            Else

                ScrollBarVerticale.Value = 0

            End If

        End If

        If e.Delta < 0 Then  'Rotella verso il basso

            ' Steps down only while at least two steps remain below Maximum. For example, with
            ' Maximum 858 and LargeChange 100 the limit is 658, so 600 becomes 700, and 700 falls
            ' to the else branch.
            If ScrollBarVerticale.Value < ScrollBarVerticale.Maximum - (ScrollBarVerticale.LargeChange * 2) Then

                ScrollBarVerticale.Value = ScrollBarVerticale.Value + ScrollBarVerticale.LargeChange

            Else

                ' Jumps to Maximum - LargeChange + 1, the same reachable maximum as the dragged
                ' bar; in the example above, 700 becomes 759.
                ScrollBarVerticale.Value = ScrollBarVerticale.Maximum - (ScrollBarVerticale.LargeChange - 1)

            End If
        End If

        ' Assigning Value in code does not raise the Scroll event, so the content has to be moved
        ' here explicitly.
        ControlloScorrevoleProprietàTicketIT.Top = 0 - ScrollBarVerticale.Value

    End Sub

    ''' <summary>
    ''' Handles drags, arrow clicks and track clicks, copying the bar's Value into the content's
    ''' Top.
    ''' </summary>
    Private Sub ScrollBarVerticale_Scroll(sender As Object, e As ScrollEventArgs) Handles ScrollBarVerticale.Scroll
        ControlloScorrevoleProprietàTicketIT.Top = 0 - ScrollBarVerticale.Value
    End Sub

    Private Sub ControlloScorrevoleProprietàTicketIT_Load(sender As Object, e As EventArgs) Handles ControlloScorrevoleProprietàTicketIT.Load


    End Sub

    ''' <summary>
    ''' Lets the wheel scroll while the pointer is over the content, using the same steps and clamps
    ''' as the bar's own handler.
    ''' </summary>
    Private Sub ControlloScorrevoleProprietàTicketIT_MouseWheel(sender As Object, e As MouseEventArgs) Handles ControlloScorrevoleProprietàTicketIT.MouseWheel

        If e.Delta > 0 Then  'Rotella verso l'alto

            If ScrollBarVerticale.Value >= ScrollBarVerticale.LargeChange Then

                ScrollBarVerticale.Value = ScrollBarVerticale.Value - ScrollBarVerticale.LargeChange

            Else

                ScrollBarVerticale.Value = 0

            End If

        End If

        ' Downward steps are taken only while the bar is shown. When the content fits, the bar is
        ' hidden with Value 0, so the wheel leaves the content at the top.
        If e.Delta < 0 AndAlso ScrollBarVerticale.Visible Then  'Rotella verso il basso

            If ScrollBarVerticale.Value < ScrollBarVerticale.Maximum - (ScrollBarVerticale.LargeChange * 2) Then

                ScrollBarVerticale.Value = ScrollBarVerticale.Value + ScrollBarVerticale.LargeChange

            Else

                ScrollBarVerticale.Value = ScrollBarVerticale.Maximum - (ScrollBarVerticale.LargeChange - 1)

            End If
        End If

        ' Applied even when neither branch changed Value, which simply rewrites the current
        ' offset.
        ControlloScorrevoleProprietàTicketIT.Top = 0 - ScrollBarVerticale.Value

    End Sub

    Private Sub ControlloScorrevoleProprietàTicketIT_ListaControlliControlloScorrevole_MostraVerticalScrollBar(
        AltezzaLista As Integer) Handles ControlloScorrevoleProprietàTicketIT.ProprietàTicketITControlloScorrevole_MostraVerticalScrollBar
    End Sub

    Private Sub ControlloScorrevoleProprietàTicketIT_ListaControlliControlloScorrevole_NascondiVerticalScrollBar() _
        Handles ControlloScorrevoleProprietàTicketIT.ProprietàTicketITControlloScorrevole_NascondiVerticalScrollBar

    End Sub

    Private Sub ControlloScorrevoleProprietàTicketIT_Resize(sender As Object, e As EventArgs) Handles ControlloScorrevoleProprietàTicketIT.Resize

    End Sub

    ''' <summary>
    ''' Re-raised from the inner control's event of the same name with identical arguments, so
    ''' callers can handle link removal without reaching into the inner control.
    ''' </summary>
    Public Event RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(CodiceOperazioneFrom As Integer,
                                                                       SIDTipoSoluzione1OperazioneFrom As Guid,
                                                                       SIDTipoSoluzione2OperazioneFrom As Guid,
                                                                       SIDTipoSoluzione3OperazioneFrom As Guid,
                                                                       CodiceOperazioneGoTo As Integer)

    Private Sub ControlloScorrevoleProprietàTicketIT_RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(
                                CodiceOperazioneFrom As Integer,
                                SIDTipoSoluzione1OperazioneFrom As Guid,
                                SIDTipoSoluzione2OperazioneFrom As Guid,
                                SIDTipoSoluzione3OperazioneFrom As Guid,
                                CodiceOperazioneGoTo As Integer) Handles ControlloScorrevoleProprietàTicketIT.RichiestaRimozioneCollegamentoOperazioneSenzaRenumber

        ' Relays the request unchanged: the From operation's code and three solution-type SIDs,
        ' plus the GoTo code.
        RaiseEvent RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(
                                CodiceOperazioneFrom,
                                SIDTipoSoluzione1OperazioneFrom,
                                SIDTipoSoluzione2OperazioneFrom,
                                SIDTipoSoluzione3OperazioneFrom,
                                CodiceOperazioneGoTo)

    End Sub

End Class
