' Each of the three start tests first calls PreparaRegistro, then shows a new FormMDIMain inside a
' Using block and closes it before the assertions that follow. Windows that the start opens as
' dialogs are caught through FinestraModale, which takes the action that shows the main window
' and, optionally, a handler that answers the dialog; its result is checked as the dialog seen.
' The splash is not a dialog, so it is found instead by a timer that polls the open forms while
' the start runs.
Imports System.Windows.Forms

''' <summary>
''' The start (FormMDIMain's Load) asks the language once, shows the splash with the two versions while
''' it works, and runs the automatic update check when the options ask for it. Part of the start test's class,
''' whose Dispose puts the keys back as they were.
''' </summary>
Partial Public Class LanleRixStartTest

    <Xunit.Fact>
    Public Sub PrimoAvvioChiedeLaLinguaELaTieneGliAltriNo()
        PreparaRegistro(0, 0, 1000, 700)
        ' Removing the stored culture makes this a first start, so the language dialog is expected
        ' to appear.
        Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CHIAVE_LINGUA, True).DeleteValue("DefaultCulture")
        ' Picking a language can change the thread's cultures, so both are saved here and put back
        ' in Finally for the tests that run after.
        Dim Cultura = Threading.Thread.CurrentThread.CurrentCulture, CulturaUI = Threading.Thread.CurrentThread.CurrentUICulture
        Try
            Using Finestra As New LanleRix.FormMDIMain
                Dim Domanda = FinestraModale(Sub() Finestra.Show(), Sub(F)
                                                                         ' Index 1 is the choice that the check below expects
                                                                         ' to be stored as en-US.
                                                                         DirectCast(F.Controls.Find("ComboBoxLingua", True)(0), ComboBox).SelectedIndex = 1
                                                                         DirectCast(F.Controls.Find("ButtonOK", True)(0), Button).PerformClick()
                                                                     End Sub)
                Xunit.Assert.IsType(Of LanleRix.FormSceltaLinguaDefault)(Domanda)
                Finestra.Close()
            End Using
            Xunit.Assert.Equal("en-US", New LanleRix.Registry.ChiaviRegistro().DefaultCulture.Name)
            Using Finestra As New LanleRix.FormMDIMain
                ' The second start finds the culture stored, so no dialog is expected and the
                ' result is Nothing.
                Xunit.Assert.Null(FinestraModale(Sub() Finestra.Show()))
                Finestra.Close()
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = Cultura : Threading.Thread.CurrentThread.CurrentUICulture = CulturaUI
        End Try
    End Sub

    <Xunit.Fact>
    Public Sub AvvioMostraLoSplashConLeVersioniELoChiudeAllaFine()
        PreparaRegistro(0, 0, 1000, 700)
        Dim Splash As Form = Nothing, Testi As String() = Nothing
        ' The timer polls every 100 ms for a visible splash while Show runs the start.
        Using Finestra As New LanleRix.FormMDIMain, Orologio As New Timer With {.Interval = 100}
            AddHandler Orologio.Tick, Sub()
                                          Splash = Application.OpenForms.OfType(Of LanleRix.FormSplash)().FirstOrDefault(Function(F) F.Visible)
                                          If Splash Is Nothing Then Return
                                          ' Stopping at the first sighting keeps the texts read
                                          ' while the splash was still up.
                                          Orologio.Stop()
                                          Testi = {Splash.Controls("LabelVersioneConsole").Text, Splash.Controls("LabelDesignedFor").Text}
                                      End Sub
            Orologio.Start()
            Finestra.Show()
            ' The expected "designed for" version is taken from the Asset control that the main
            ' window holds.
            Dim Allegato = DirectCast(Finestra.Controls.Find("Asset1", True)(0), LanleRix.Struttura.Asset).VersioneAssemblyAllegatoPiùRecente
            Xunit.Assert.Equal({"Versione " & GetType(LanleRix.FormMDIMain).Assembly.GetName().Version.ToString(3), "Progettata per LanleRix " & Allegato.ToString(2)}, Testi)
            ' The splash must be gone once Show has returned.
            Xunit.Assert.True(Splash.IsDisposed)
            Finestra.Close()
        End Using
    End Sub

    <Xunit.Theory, Xunit.InlineData(False), Xunit.InlineData(True)>
    Public Sub AvvioControllaGliAggiornamentiInModoAutomaticoSeNonSaltato(Salta As Boolean)
        PreparaRegistro(0, 0, 1000, 700)
        With New LanleRix.Registry.ChiaviRegistro
            .EseguiAutoUpdateInAvvio = True
            ' The skip flag is set beside the auto-run flag, so the test shows whether skipping
            ' wins.
            .SaltaAutoUpdateInAvvio = Salta
        End With
        Dim Modo As Object = Nothing
        Using Finestra As New LanleRix.FormMDIMain
            FinestraModale(Sub() Finestra.Show(), Sub(F)
                                                      Modo = Campo(F, GetType(LanleRix.FormUpdateDownload), "TipoEsecuzioneForm_internal")
                                                      ' Cancel dismisses the update window so that the
                                                      ' start can go on.
                                                      DirectCast(F.Controls.Find("ButtonAnnulla", True)(0), Button).PerformClick()
                                                  End Sub)
            Finestra.Close()
        End Using
        ' When the check is skipped no update window opens, the handler never runs, and Modo stays
        ' Nothing.
        Xunit.Assert.Equal(If(Salta, Nothing, CObj(LanleRix.TipoEsecuzioneControlloAggiornamenti.ESECUZIONE_AUTOMATICA_ALL_AVVIO)), Modo)
    End Sub

End Class
