Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix, issue 30: Save, Show chart, Print preview and the format toolbar follow the active child;
''' the Query menu (which opens a file as File > Open does) opens what the 3.5 lists write; the list windows
''' pass their time-out. Part of the start test for its registry set-up (restored by its Dispose) and helpers.
''' </summary>
Partial Public Class Part004LanleRixStartTest

    Private Shared Function Bottone(Finestra As Form, Nome As String) As ToolStripItem
        Return DirectCast(Finestra.Controls.Find("ToolStripBottoni", True)(0), ToolStrip).Items(Nome)
    End Function

    ' Save, Show chart and Print preview on the toolbar (their menu items follow them).
    Private Shared Function Comandi(Finestra As Form) As Boolean()
        Return {Bottone(Finestra, "ToolStripButtonSalvaTabella").Enabled, Bottone(Finestra, "ToolStripButtonMostraGrafico").Enabled, Bottone(Finestra, "ToolStripButtonAnteprimaDiStampa").Enabled}
    End Function

    Private Shared Function Barra(Finestra As Form) As ProgressBar
        Return DirectCast(Finestra.Controls.Find("ProgressBarCaricamentoDati", True)(0), ProgressBar)
    End Function

    ' Mono's SqlClient refuses the lists' asynchronous connection ("Asynchronous Processing"): their count or
    ' load stops there with NotSupportedException, after the window has taken its data.
    Private Shared Sub FinoAllaConnessioneAsincrona(Azione As Action)
        Dim Eccezione = Xunit.Record.Exception(Azione)
        If Eccezione IsNot Nothing Then Xunit.Assert.IsType(Of NotSupportedException)(Eccezione)
    End Sub

    ' The composition list (it draws a chart), opened as the tree's request opens it, with one row of data.
    Private Shared Function ApriComposizione(Finestra As Form) As LanleRix.FormElencoComposizioneEreditato
        Dim Elenco As New LanleRix.FormElencoComposizioneEreditato With {.MdiParent = Finestra}
        FinoAllaConnessioneAsincrona(Sub() Elenco.ShowNoDialogConDati("np:nessuno", "LanleRix", 5, "select 1", "select 'Monitor', 3", Barra(Finestra), "Composizione", ""))
        Elenco.Show()
        Elenco.AggiungiTestataTabellaComposizione()
        DirectCast(Elenco.Controls.Find("GrigliaDatiVB", True)(0), DataGridView).Rows.Add("Monitor", 3L)
        Application.DoEvents()
        Return Elenco
    End Function

    <Xunit.Fact>
    Public Sub SalvaEGraficoSeguonoLaListaAttivaESiSpengonoSenzaFinestre()
        PreparaRegistro(0, 0, 1000, 700)
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Application.DoEvents()
            Dim Elenco = ApriComposizione(Finestra)
            Xunit.Assert.Equal({True, True, False}, Comandi(Finestra))
            Elenco.Close()
            Application.DoEvents()
            Xunit.Assert.Equal({False, False, False}, Comandi(Finestra))
            ' With no child the handlers do nothing.
            Finestra.PremutoBottoneSalva()
            Finestra.PremutoBottoneMostraGrafico()
            Finestra.PremutoBottoneAnteprimaDiStampa()
            Finestra.Close()
        End Using
    End Sub

    <Xunit.Fact(Skip:="needs the charting stand-in (issue 26)")>
    Public Sub MostraGraficoApreIlGraficoDellaListaConLAnteprimaDiStampa()
        PreparaRegistro(0, 0, 1000, 700)
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Application.DoEvents()
            ApriComposizione(Finestra)
            VoceMenu(Menu(Finestra), "MainMenuStripVisualizzaMostraGrafico").PerformClick()
            Application.DoEvents()
            Xunit.Assert.IsType(Of LanleRix.FormGraficoTortaEreditato)(Finestra.ActiveMdiChild)
            Xunit.Assert.Equal({False, False, True}, Comandi(Finestra))
            Finestra.Close()
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub ModuloDiStampaRaggiungeSalvataggioAnteprimaECaratteri()
        PreparaRegistro(0, 0, 1000, 700)
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Application.DoEvents()
            ' As the tree's request opens it (the page cannot be read here).
            Dim Pagina As New LanleRix.FormMDIChildModuloStampaPaginaDesignMode With {.MdiParent = Finestra}
            FinestraModale(Sub() Pagina.ShowNoDialogConDati("np:nessuno", "LanleRix", 5, New Version(3, 5, 0), Guid.NewGuid, Guid.NewGuid, Guid.NewGuid, "Modulo", "Pagina", Barra(Finestra)))
            Application.DoEvents()
            Xunit.Assert.Equal({True, False, True}, Comandi(Finestra))

            ' Save asks to confirm the page's saving (answered No), Print preview says the page cannot be shown.
            Xunit.Assert.NotNull(FinestraModale(Sub() VoceMenu(Menu(Finestra), "MainMenuStripFileSalva").PerformClick(), Sub(F) F.DialogResult = DialogResult.No))
            Xunit.Assert.NotNull(FinestraModale(Sub() VoceMenu(Menu(Finestra), "MainMenuStripVisualizzaAnteprimaDiStampa").PerformClick()))

            ' Picking a font in the list gives it to the selected text element.
            Dim Caratteri = DirectCast(Bottone(Finestra, "ToolStripComboBoxFontCorrente"), ToolStripComboBox)
            Xunit.Assert.True(Caratteri.Enabled)
            Xunit.Assert.Equal(FontFamily.Families.Select(Function(F) F.Name), Caratteri.Items.Cast(Of String))
            Dim Testo As New LanleRix.ModuliStampa.OggettoTextBox
            Testo.InizializzaOggetto(New Version(3, 5, 0), LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE, "")
            DirectCast(Pagina.Controls.Find("ControlloComposizionePaginaDiStampa", True)(0), LanleRix.ModuliStampa.ComposizionePaginaDiStampaDesignMode).OggettoSelezionato = Testo
            Dim Scelto = FontFamily.Families.Last.Name
            Caratteri.SelectedItem = Scelto
            Xunit.Assert.Equal(Scelto, Testo.FontName)

            ' A list window turns the format toolbar off.
            ApriComposizione(Finestra)
            Xunit.Assert.False(Caratteri.Enabled)
            Xunit.Assert.False(Bottone(Finestra, "ToolStripButtonBold").Enabled)
            Finestra.Close()
        End Using
    End Sub

End Class
