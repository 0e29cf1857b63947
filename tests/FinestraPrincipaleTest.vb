' Checks that the main MDI window's Save, Show chart and Print preview buttons and its format
' toolbar follow whichever child is active, that query files listed in the Query menu open the 3.5
' lists with the query parts they hold, and that list windows keep the connection time-out they
' are given. Each test prepares the registry, creates a FormMDIMain and opens children against a
' server that cannot be reached, so each child's load error comes up as a modal window that the
' helpers answer. Toolbar items, the progress bar and private fields are found by name through
' Controls.Find and reflection.
Imports System.Windows.Forms

''' <summary>
''' 004 LanleRix: Save, Show chart, Print preview and the format toolbar follow the active child;
''' the Query menu (which opens a file as File > Open does) opens what the 3.5 lists write; the list windows
''' pass their time-out. Part of the start test for its registry set-up (restored by its Dispose) and helpers.
''' </summary>
Partial Public Class LanleRixStartTest

    Private Shared Function Bottone(Finestra As Form, Nome As String) As ToolStripItem
        ' Controls.Find searches nested controls; indexing (0) throws when the toolbar is missing,
        ' and Items(Nome) gives Nothing for an unknown name, so the caller then fails on Enabled.
        Return DirectCast(Finestra.Controls.Find("ToolStripBottoni", True)(0), ToolStrip).Items(Nome)
    End Function

    ' Save, Show chart and Print preview on the toolbar (their menu items follow them).
    Private Shared Function Comandi(Finestra As Form) As Boolean()
        ' The order is fixed: Save, Show chart, Print preview, so {True, True, False} means Save
        ' and chart on, preview off.
        Return {Bottone(Finestra, "ToolStripButtonSalvaTabella").Enabled, Bottone(Finestra, "ToolStripButtonMostraGrafico").Enabled, Bottone(Finestra, "ToolStripButtonAnteprimaDiStampa").Enabled}
    End Function

    Private Shared Function Barra(Finestra As Form) As ProgressBar
        Return DirectCast(Finestra.Controls.Find("ProgressBarCaricamentoDati", True)(0), ProgressBar)
    End Function

    Private Shared Function Campo(Oggetto As Object, Tipo As Type, Nome As String) As Object
        ' Tipo must be the class that declares the field; the time-out test passes the common base
        ' class so that one call reads the field from three different list types.
        Return Tipo.GetField(Nome, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Oggetto)
    End Function

    ' The composition list (it draws a chart), opened as the tree's request opens it, with one row of data.
    Private Shared Function ApriComposizione(Finestra As Form) As LanleRix.FormElencoComposizioneEreditato
        ' MdiParent is set before loading, so the list opens as a child of this window and drives
        ' its toolbar.
        Dim Elenco As New LanleRix.FormElencoComposizioneEreditato With {.MdiParent = Finestra}
        ' The server cannot be reached, so the list reports the error (answered here) and opens below.
        Modali(Sub() Elenco.ShowNoDialogConDati("np:nessuno", "LanleRix", 5, "select 1", "select 'Monitor', 3", Barra(Finestra), "Composizione", ""))
        ' After the load error the list is shown anyway; the header adds the columns, and the one
        ' row matches the query's 'Monitor', 3.
        Elenco.Show()
        Elenco.AggiungiTestataTabellaComposizione()
        DirectCast(Elenco.Controls.Find("GrigliaDatiVB", True)(0), DataGridView).Rows.Add("Monitor", 3L)
        ' Lets the activation messages run, so the toolbar reflects this child before anything is
        ' asserted.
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
            ' With the composition list active, Save and Show chart are on and Print preview is
            ' off.
            Xunit.Assert.Equal({True, True, False}, Comandi(Finestra))
            Elenco.Close()
            ' The close and the reactivation are processed here; without this the toolbar would
            ' still show the closed child's state.
            Application.DoEvents()
            Xunit.Assert.Equal({False, False, False}, Comandi(Finestra))
            ' With no child the handlers do nothing.
            Finestra.PremutoBottoneSalva()
            Finestra.PremutoBottoneMostraGrafico()
            Finestra.PremutoBottoneAnteprimaDiStampa()
            ' Closed before the Using disposes it, so the window's closing handlers run as they do
            ' for a user.
            Finestra.Close()
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub MostraGraficoApreIlGraficoDellaListaConLAnteprimaDiStampa()
        PreparaRegistro(0, 0, 1000, 700)
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Application.DoEvents()
            ApriComposizione(Finestra)
            ' Show chart opens the pie chart as the new active child, and it allows only Print
            ' preview: {False, False, True}.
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
            ' A print page in design mode enables Save and Print preview but not Show chart.
            Xunit.Assert.Equal({True, False, True}, Comandi(Finestra))

            ' Save asks to confirm the page's saving (answered No), Print preview says the page cannot be shown.
            Xunit.Assert.NotNull(FinestraModale(Sub() VoceMenu(Menu(Finestra), "MainMenuStripFileSalva").PerformClick(), Sub(F) F.DialogResult = DialogResult.No))
            ' NotNull only checks that a modal window came up; its text is not read.
            Xunit.Assert.NotNull(FinestraModale(Sub() VoceMenu(Menu(Finestra), "MainMenuStripVisualizzaAnteprimaDiStampa").PerformClick()))

            ' Picking a font in the list gives it to the selected text element.
            Dim Caratteri = DirectCast(Bottone(Finestra, "ToolStripComboBoxFontCorrente"), ToolStripComboBox)
            Xunit.Assert.True(Caratteri.Enabled)
            ' The combo holds every installed family, in the order FontFamily.Families gives them.
            Xunit.Assert.Equal(FontFamily.Families.Select(Function(F) F.Name), Caratteri.Items.Cast(Of String))
            Dim Testo As New LanleRix.ModuliStampa.OggettoTextBox
            Testo.InizializzaOggetto(New Version(3, 5, 0), LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE, "")
            ' The text element becomes the design control's selection, the target of the font
            ' combo.
            DirectCast(Pagina.Controls.Find("ControlloComposizionePaginaDiStampa", True)(0), LanleRix.ModuliStampa.ComposizionePaginaDiStampaDesignMode).OggettoSelezionato = Testo
            Dim Scelto = FontFamily.Families.Last.Name
            Caratteri.SelectedItem = Scelto
            Xunit.Assert.Equal(Scelto, Testo.FontName)

            ' A list window turns the format toolbar off.
            ApriComposizione(Finestra)
            ' Activating a list window disables both the font combo and Bold.
            Xunit.Assert.False(Caratteri.Enabled)
            Xunit.Assert.False(Bottone(Finestra, "ToolStripButtonBold").Enabled)
            Finestra.Close()
        End Using
    End Sub

    ' Opens the query files through the Query menu (the folder set in the options), as File > Open does.
    Private Shared Sub ApriDalMenuQuery(Finestra As Form, ParamArray Files() As String)
        ' A new folder for each call, so the menu lists only this test's files and runs do not
        ' clash.
        Dim Cartella = IO.Path.Combine(IO.Path.GetTempPath, "FinestraPrincipale" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(Cartella)
        ' The files are moved, not copied, so they end up only in the folder that is deleted at
        ' the end.
        For Each File In Files : IO.File.Move(File, IO.Path.Combine(Cartella, IO.Path.GetFileName(File))) : Next
        Using Opzioni = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\GarbeVo\Opzioni\Oggetti")
            ' The previous value is kept: when there was none it is deleted afterwards, otherwise
            ' it is written back, so the user's own option survives the test.
            Dim Prima = Opzioni.GetValue("PercorsoQueryPersonalizzate")
            Opzioni.SetValue("PercorsoQueryPersonalizzate", Cartella)
            Try
                ' The option is set only around Show, so the Query menu must be built from it
                ' while the window loads; the clicks below use the items built then.
                Finestra.Show()
                Application.DoEvents()
            Finally
                If Prima Is Nothing Then Opzioni.DeleteValue("PercorsoQueryPersonalizzate") Else Opzioni.SetValue("PercorsoQueryPersonalizzate", Prima)
            End Try
        End Using
        Try
            For Each Voce As ToolStripItem In VoceMenu(Menu(Finestra), "MainMenuStripQuery").DropDownItems
                ' Each item is clicked in turn; any modal window it opens is answered, so the loop
                ' never blocks.
                FinestraModale(Sub() Voce.PerformClick())
                Application.DoEvents()
            Next
        Finally
            ' Deleted with its contents even when a click throws.
            IO.Directory.Delete(Cartella, True)
        End Try
    End Sub

    <Xunit.Fact>
    Public Sub QueryDelleListeAmministratoriEServizi35ApronoLaLoroListaConLaStessaQuery()
        PreparaRegistro(0, 0, 1000, 700)
        Dim Moduli As New LanleRix.ModuliComuni.ModuliComuni(5)
        ' Da and Dove are shared by both counts, so a list that rebuilds its count from the FROM
        ' and WHERE parts must give back exactly the text that was saved.
        Dim Da = " from Hardware inner join HardwareServizi on HardwareServizi.SIDHardware = Hardware.SIDHardware", Dove = " where Hardware.SIDOrganizzazione = 'x'"
        Dim ContoAmministratori = "select count(distinct HardwareAmministratoriLocali.NomeDominio + HardwareAmministratoriLocali.NomeUtente) as QuantitàAmministratori" & Da & Dove
        Dim ContoServizi = "select count(distinct HardwareServizi.ServiceName) as QuantitàServizio" & Da & Dove
        Using Finestra As New LanleRix.FormMDIMain
            ApriDalMenuQuery(Finestra,
                Moduli.SalvaQueryXMLPerAllegatoMail300("np:nessuno", "LanleRix", New Version(0, 0, 0), LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_AMMINISTRATORI_LOCALI, "select count(*) as Q" & Da & Dove, ContoAmministratori, "", True, False, Guid.NewGuid, Guid.NewGuid, "A", "A" & Guid.NewGuid.ToString("N")),
                Moduli.SalvaQueryXMLPerAllegatoMail300("np:nessuno", "LanleRix", New Version(0, 0, 0), LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_SERVIZI_DEMONI, "select count(*) as Q" & Da & Dove, ContoServizi, "", True, False, Guid.NewGuid, Guid.NewGuid, "S", "S" & Guid.NewGuid.ToString("N")))
            ' Each list rebuilt the count of the file from the parts it was given.
            Dim Amministratori = Finestra.MdiChildren.OfType(Of LanleRix.FormAmministratoriElencoAmministratoriLocaliEreditato350).Single
            ' The administrators list keeps its count and its WHERE part in separate fields; both
            ' must equal what was saved.
            Xunit.Assert.Equal(ContoAmministratori, Campo(Amministratori, Amministratori.GetType, "StringaCountSQL"))
            Xunit.Assert.Equal(Dove, Campo(Amministratori, Amministratori.GetType, "StringaWhereSQL"))
            Dim Servizi = Finestra.MdiChildren.OfType(Of LanleRix.FormServiziElencoServiziEreditato350).Single
            ' On the services list the count lives in a field named with an _internal suffix.
            Xunit.Assert.Equal(ContoServizi, Campo(Servizi, Servizi.GetType, "StringaCountSQL_internal"))
            Finestra.Close()
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub QueryV2PassaLaJoinDiMostraElementiAllaLista()
        PreparaRegistro(0, 0, 1000, 700)
        Using Finestra As New LanleRix.FormMDIMain
            ApriDalMenuQuery(Finestra, New LanleRix.ModuliComuni.ModuliComuni(5).SalvaQueryXMLPerAllegatoMail350("np:nessuno", "LanleRix", New Version(0, 0, 0), LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_AMMINISTRATORI_LOCALI, True,
                " from Hardware", "", "", "", "", "", "", "", "", " from Hardware", " inner join Postazioni on Postazioni.SIDPostazione = Hardware.SIDPostazione", " and 1 = 1", True, False, Guid.NewGuid, Guid.NewGuid, "Q" & Guid.NewGuid.ToString("N"), "Q"))
            Dim Amministratori = Finestra.MdiChildren.OfType(Of LanleRix.FormAmministratoriElencoAmministratoriLocaliEreditato350).Single
            ' Only the join given for the shown elements is checked: it must reach the list
            ' unchanged.
            Xunit.Assert.Equal(" inner join Postazioni on Postazioni.SIDPostazione = Hardware.SIDPostazione", Campo(Amministratori, Amministratori.GetType, "StringaJoinSQLMostraElementi"))
            Finestra.Close()
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub ListeTicketContrattiETrasferimentiPerPostazioneTengonoIlTimeOut()
        PreparaRegistro(0, 0, 1000, 700)
        Using Finestra As New LanleRix.FormMDIMain
            Finestra.Show()
            Application.DoEvents()
            ' 17 differs from the 5 used elsewhere, so the assertion can only pass if each list
            ' keeps the value it was passed.
            Dim Ticket As New LanleRix.FormElencoChiamateEreditato350 With {.MdiParent = Finestra}
            Ticket.ShowNoDialogConDati("np:nessuno", "LanleRix", 17, New Version(3, 5, 0), False, " from Chiamate", "", "", "", "", "", "", "", "", LanleRix.TipoElencoChiamate.CHIAMATE_APERTE, Barra(Finestra), "T", Nothing, False)
            Dim Contratti As New LanleRix.FormElencoContrattiEreditato350 With {.MdiParent = Finestra}
            Contratti.ShowNoDialogConDati("np:nessuno", "LanleRix", 17, False, " from Contratti", "", "", Barra(Finestra), "C", Nothing, False)
            Dim Trasferimenti As New LanleRix.FormElencoTrasferimentiHardwarePerPostazioneEreditato With {.MdiParent = Finestra}
            ' Only this list's load is wrapped, because its load error comes up as a modal window.
            FinestraModale(Sub() Trasferimenti.ShowNoDialogConDati("np:nessuno", "LanleRix", New Version(3, 5, 0), 17, Guid.NewGuid, "select 1", "select 1", Barra(Finestra), Nothing, "H"))
            For Each Elenco As Form In {Ticket, Contratti, Trasferimenti}
                ' 17S is a Short: a boxed Integer 17 would not be equal, so the field must be a
                ' Short holding 17.
                Xunit.Assert.Equal(17S, Campo(Elenco, GetType(LanleRix.FormMDIChildGenerico), "ConnectionTimeOut_internal"))
            Next
            Finestra.Close()
        End Using
    End Sub

End Class
