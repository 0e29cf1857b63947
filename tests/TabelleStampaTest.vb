' Two checks on print-table elements, neither touching a real printer or database. The first
' initialises a plain table, sets the shared print globals and draws it onto an in-memory bitmap
' through StampaOggetto. The others fill row 1 by hand, then call GeneraValoreAutomatico for page
' 2 against a database that cannot be opened, so that an empty row afterwards shows the failed
' load cleared the earlier page. Cella reads column 0 of a row of the element's child grid named
' GrigliaDati.
Imports LanleRix.ModuliStampa
Imports LanleRix.ImageControls

''' <summary>
''' 009 print tables: a plain table prints its first cell, and a page whose database
''' cannot be opened shows no row of the page filled before.
''' </summary>
Public Class TabelleStampaTest

    ''' <summary>
    ''' The cast throws if column 0 holds another cell type, and Riga must be below the grid's
    ''' current row count.
    ''' </summary>
    Private Shared Function Cella(Elemento As Control, Riga As Integer) As DataGridViewImageAndTextCellModuloStampa
        Return CType(Trova(Of DataGridView)(Elemento, "GrigliaDati").Rows(Riga).Cells(0), DataGridViewImageAndTextCellModuloStampa)
    End Function

    <Xunit.Fact>
    Public Sub TabellaSempliceSiStampaColNomeDellElemento()
        Dim Elemento As New OggettoTabella
        Elemento.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_POSTAZIONE, "")
        ' These are shared fields, so setting them here stops values left by another test from
        ' shifting or rotating this print.
        FunzioniDiStampa.CoefficienteDisplacement_X_global = 1
        FunzioniDiStampa.CoefficienteDisplacement_Y_global = 1
        FunzioniDiStampa.DocumentoCorrenteRotazione_global = GradiDiRotazione.G_0

        Using Foglio As New Bitmap(400, 300), g = Graphics.FromImage(Foglio)
            ' Page and margin bounds both cover the whole 400x300 bitmap and no page settings are
            ' passed, so StampaOggetto draws straight into memory.
            Elemento.StampaOggetto(New Printing.PrintPageEventArgs(g, New Rectangle(0, 0, 400, 300), New Rectangle(0, 0, 400, 300), Nothing))
        End Using
        ' The printed text of a cell is its Testo.
        Xunit.Assert.Contains(Elemento.NomeElemento, Cella(Elemento, 0).Testo)
    End Sub

    <Xunit.Fact>
    Public Sub ConnessioneMancataNonLasciaRigheDellaPaginaPrecedente()
        Dim Elenco As New OggettoTabellaPostazioneManagerListaOggetti
        Elenco.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_POSTAZIONE, "")
        ' Three rows make index 1 valid before any load.
        Elenco.RigheElemento = 3
        Cella(Elenco, 1).Testo = "PC-pagina-1"
        Elenco.GeneraValoreAutomatico(New OggettoElencoOggettiInPostazione With {.NomeServer = "np:nessuno", .NomeDataBase = "LanleRix", .ConnectionTimeOut = 1, .NumeroPagina = 2})
        ' Row 1 must be cleared even though the load for page 2 never reached the database.
        Xunit.Assert.Equal("", Cella(Elenco, 1).Testo)

        Dim Servizi As New OggettoTabellaTicketServiziAccessori
        Servizi.InizializzaOggetto(New Version(3, 5, 0), TipoModulo.MODULO_STAMPA_TICKET_GENERICO, "")
        ' The cells are filled through the grid directly, column 0 with text and column 1 with a
        ' Short, to check that both columns are cleared.
        Servizi.RigheElemento = 3
        Dim Griglia = Trova(Of DataGridView)(Servizi, "GrigliaDati")
        Griglia.Rows(1).Cells(0).Value = "Cavo di rete"
        Griglia.Rows(1).Cells(1).Value = 2S
        ' The error is reported to the caller.
        Xunit.Assert.True(Servizi.GeneraValoreAutomatico(New OggettoElencoServiziAccessori With {.NomeServer = "np:nessuno", .NomeDataBase = "LanleRix", .ConnectionTimeOut = 1, .NumeroPagina = 2}))
        ' The grid's text and quantity cells must both be an empty string afterwards, not Nothing,
        ' so each is compared with "".
        Xunit.Assert.Equal("", Griglia.Rows(1).Cells(0).Value)
        Xunit.Assert.Equal("", Griglia.Rows(1).Cells(1).Value)
    End Sub

End Class
