Imports LanleRix.ModuliStampa
Imports LanleRix.StoredProcedures

''' <summary>
''' What the designers gave controls that ApplyResources sets up and the code relies on (tools/ResxGen):
''' the pictures the print modules' rating charts and coverage calendar copy from their picture boxes, and the add
''' button of the change log, which the code only enables for the lists that add.
''' </summary>
Public Class RisorseDesignerTest

    ''' <summary>
    ''' The two rating charts and the coverage calendar take their picture from picture boxes that ApplyResources
    ''' fills. The charts are built from their codes as the preview builds them (1001 the monochrome one) and
    ''' filled from a rating as it passes it, a Byte; printed, all three draw on the page.
    ''' </summary>
    <Xunit.Fact>
    Public Sub ElementiImmagineDelTicketSiRiempionoESiStampano()
        FunzioniDiStampa.CoefficienteDisplacement_X_global = 1
        FunzioniDiStampa.CoefficienteDisplacement_Y_global = 1
        FunzioniDiStampa.DocumentoCorrenteRotazione_global = GradiDiRotazione.G_0
        For Each Elemento As OggettoGrafico In {FunzioniDiStampa.CreaElementoStampa(New Version(3, 5, 0), 1001),
                                                FunzioniDiStampa.CreaElementoStampa(New Version(3, 5, 0), TipoElementoModuloStampa.GRAFICO_VALUTAZIONE_COLORATO),
                                                New OLD_OggettoImmagineTicketPeriodiCopertura}
            Using Foglio As New Bitmap(200, 200), g = Graphics.FromImage(Foglio)
                Elemento.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_TICKET_GENERICO, "")
                Xunit.Assert.IsAssignableFrom(Of OggettoImmagineBitmap)(Elemento)
                If Not TypeOf Elemento Is OLD_OggettoImmagineTicketPeriodiCopertura Then Xunit.Assert.True(Elemento.GeneraValoreAutomatico(CByte(7)))
                Xunit.Assert.NotNull(Elemento.Immagine)
                Elemento.StampaOggetto(New Printing.PrintPageEventArgs(g, New Rectangle(0, 0, 200, 200), New Rectangle(0, 0, 200, 200), Nothing))
            End Using
            Elemento.Dispose()
        Next
    End Sub

    ''' <summary>A rating of 7 shows the colour chart's seventh picture.</summary>
    <Xunit.Fact>
    Public Sub GraficoValutazioneColoratoMostraLaFiguraDelVoto()
        Using Elemento As New OggettoImmagineTicketGraficoValutazioneColorato
            Elemento.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_TICKET_GENERICO, "")
            CType(Elemento.Controls("PictureBoxVoto07"), PictureBox).Image = New Bitmap(5, 3)
            Elemento.GeneraValoreAutomatico(CByte(7))
            Xunit.Assert.Equal(New Size(5, 3), Elemento.Immagine.Size)
        End Using
    End Sub

    ''' <summary>
    ''' The change log's add button is on only in the windows for lists that add (work info here), not in the
    ''' others (the hardware changes). Its saved size is put back.
    ''' </summary>
    <Xunit.Fact>
    Public Sub LogModificheAbilitaAggiungiSoloPerGliElenchiCheAggiungono()
        ConChiaveRipristinata("Software\GarbeVo\DimensioneFinestre\FinestraLog", Sub()
            ' The failed connection's message boxes are closed; the log window is read once shown, then closed.
            Dim Abilitato = Function(Apri As Action(Of LanleRix.Forms.FormLogModifiche)) As Boolean
                                Dim Stato As Boolean
                                Using Finestra As New LanleRix.Forms.FormLogModifiche, Orologio As New Timer With {.Interval = 200}
                                    AddHandler Orologio.Tick, Sub()
                                                                  For Each Aperta In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal).ToList()
                                                                      If Aperta Is Finestra Then Stato = CType(Finestra.Controls("ToolStripMenu"), ToolStrip).Items("ToolStripButtonAggiungi").Enabled
                                                                      Aperta.Close()
                                                                  Next
                                                              End Sub
                                    Orologio.Start()
                                    Apri(Finestra)
                                End Using
                                Return Stato
                            End Function
            Xunit.Assert.False(Abilitato(Sub(F) F.ShowDialogConDatiModificheHardware("np:nessuno", "LanleRix", 1, Guid.NewGuid, Guid.NewGuid)))
            Xunit.Assert.True(Abilitato(Sub(F) F.ShowDialogConDatiElencoWorkinfo("np:nessuno", "LanleRix", 1, Guid.NewGuid, Guid.NewGuid, 2024, 1)))
        End Sub)
    End Sub

End Class
