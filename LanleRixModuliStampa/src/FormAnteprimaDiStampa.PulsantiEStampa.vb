Imports System.Data.SqlClient
Imports System.Collections
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ImageControls
Imports System.Drawing.Printing
Imports QRCoder
Imports System.Drawing

Partial Public Class FormAnteprimaDiStampa
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region
#Region " Variabili locali "

#End Region
    ''' <summary>
    ''' CheckBoxCopieFascicolate is not enabled here. Its state follows the copy count in
    ''' NumericUpDownNumeroCopie_ValueChanged.
    ''' </summary>
    Public Sub AbilitaControlli()
        ImageComboBoxStampanteCorrente.Enabled = True
        CheckBoxMostraAreaStampabile.Enabled = True
        ImageComboBoxFormatiDisponibili.Enabled = True
        RadioButtonPortrait.Enabled = True
        RadioButtonLandscape.Enabled = True
        RadioButtonUnaPagina.Enabled = True
        RadioButtonDuePagine.Enabled = True
        ComboBoxAngoloRotazioneTesto.Enabled = True

        ButtonZoomPiù.Enabled = True
        ButtonAutoZoom.Enabled = True
        ButtonZoomMeno.Enabled = True
        ButtonPaginaIndietro.Enabled = True
        ButtonPaginaAvanti.Enabled = True

        ButtonStampaDiretta.Enabled = True
    End Sub
    Public Sub CaricaListaAngoliRotazioneTesto()

        Dim IntUltimaRotazioneModuloUtilizzato As Integer _
                            = Registry_internal.UltimaRotazioneModuloUtilizzata

        ' Items are added without clearing the list first, so this must run only once per form, or
        ' the angles will appear twice.
        ComboBoxAngoloRotazioneTesto.Items.Add(0)
        ComboBoxAngoloRotazioneTesto.Items.Add(90)
        ComboBoxAngoloRotazioneTesto.Items.Add(180)
        ComboBoxAngoloRotazioneTesto.Items.Add(270)

        ' Only a stored angle that is one of the four listed ones is restored. Anything else falls
        ' back to index 0, which is 0°. Selecting an item raises SelectedIndexChanged, which sets
        ' the rotation global and invalidates the preview.
        If IntUltimaRotazioneModuloUtilizzato = 0 Or
          IntUltimaRotazioneModuloUtilizzato = 90 Or
          IntUltimaRotazioneModuloUtilizzato = 180 Or
          IntUltimaRotazioneModuloUtilizzato = 270 Then
            'Il valore è tra quelli possibili...
            'quindi lo seleziono.
            ComboBoxAngoloRotazioneTesto.SelectedItem = IntUltimaRotazioneModuloUtilizzato
        Else
            'Il valore non è tra quelli possibili
            'quindi evidenzio "no rotazione".
            ComboBoxAngoloRotazioneTesto.SelectedIndex = 0
        End If

    End Sub
    Private Sub DocumentoAnteprima_internal_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim PenaGriglia As New System.Drawing.Pen(System.Drawing.Brushes.Gray, 1)
        PenaGriglia.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot

        Dim ItemCorrenteImageComboBoxStampanteCorrente As ImageControlItem =
                                                ImageComboBoxStampanteCorrente.SelectedItem
        Dim StampanteCorrente As System.Drawing.Printing.PrinterSettings =
                ItemCorrenteImageComboBoxStampanteCorrente.Tag
        Dim ItemImageComboBoxFormatiDisponibili As ImageControlItem _
                    = ImageComboBoxFormatiDisponibili.SelectedItem
        Dim FormatoSelezionato As PaperSize =
                        ItemImageComboBoxFormatiDisponibili.Tag

        ' The printable area is drawn only while rendering the preview, and only if the check box
        ' is set. Real printing never gets the dotted rectangle.
        If ControlloAnteprima_internal.Document.PrintController.IsPreview = True _
        AndAlso CheckBoxMostraAreaStampabile.Checked = True Then
            'Stampa dell'anteprima: verifico se è attiva la richiesta
            'di visualizzazione dell'area all'interno della quale è
            'possibile stampare (visualizzo il rettangolo con due tratti).

            If ControlloAnteprima_internal.Document.DefaultPageSettings.Landscape = False Then
                'Formato Portrait.
                e.Graphics.DrawRectangle(PenaGriglia,
                                         StampanteCorrenteBordoAssolutoSinistra_global,
                                         StampanteCorrenteBordoAssolutoAlto_global,
                                         FormatoSelezionato.Width -
                                         (StampanteCorrenteBordoAssolutoSinistra_global +
                                         StampanteCorrenteBordoAssolutoDestra_global),
                                         FormatoSelezionato.Height -
                                         (StampanteCorrenteBordoAssolutoAlto_global +
                                         StampanteCorrenteBordoAssolutoBasso_global))
            Else
                'Formato Landscape.
                e.Graphics.DrawRectangle(PenaGriglia,
                                         StampanteCorrenteBordoAssolutoSinistra_global,
                                         StampanteCorrenteBordoAssolutoAlto_global,
                                         FormatoSelezionato.Height -
                                         (StampanteCorrenteBordoAssolutoAlto_global +
                                         StampanteCorrenteBordoAssolutoBasso_global),
                                         FormatoSelezionato.Width -
                                         (StampanteCorrenteBordoAssolutoSinistra_global +
                                         StampanteCorrenteBordoAssolutoDestra_global))

            End If
        End If
    End Sub
    Private Sub Document_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        'è stata attivata la procedura di stampa, ma può essere ANCHE l'evento lanciato
        'da una CREAZIONE DELLA PREVIEW... PERTANTO, se NON è stata richiesta la stampa
        'NON PROCEDO ma escludo tutto...
        'quindi stamperà SOLO su richiesta dell'utente!

        Dim SQLConnessioneSQLServerAvvio As SqlConnection
        Dim SQLComandoSQLServerAvvio As SqlCommand
        Dim SQLDataReaderSQLServerAvvio As SqlDataReader = Nothing
        Dim swSQLErrore As Boolean
        Dim messaggiodiErroreSQL As String = ""
        Dim myFont As New Font("Verdana", 10)
        Dim pennellohgoBlack As New SolidBrush(Color.Black)

        'Stringa di comando per l'SQL Server.
        Dim StringaDiComandoSQLServer As String
        Dim SIDPaginaDaElaborare As Guid
        Dim DescrizionePaginaCorrente As String
        Dim PaginaCorrente As Integer
        Dim NumeroCopieDaStampare As Integer

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)
        SQLConnessioneSQLServerAvvio = New SqlConnection(SP.StringaConnessione(NomeServer_internal,
                                                                               NomeDatabase_internal))
        ' A connection is opened on every page call, but queries run only on the first call of a
        ' run. On later calls it is just opened and closed.
        Try
            SQLConnessioneSQLServerAvvio.Open()
        Catch ex As Exception
            swSQLErrore = True
            messaggiodiErroreSQL = ex.Message
        End Try
        If swSQLErrore = False Then

            'La connessione col SQL Server non è fallita...
            'allora proseguo nella procedura.

            If SwPrimaEsecuzioneStampa_internal = True Then
                SwPrimaEsecuzioneStampa_internal = False
                'La linea precedente deve essere eseguita qua
                'in quanto QUI è dove inizia l'intera procedura:
                'in questo modo sono sicuro di poterla eseguire una
                'versa sola.

                'Se ci tengo a specificare che la sola prima volta
                'possa essere eseguito questo codice, significa che
                'non prevedo che lo debba fare una seconda.

                'Devo preparare la SortedList con le pagine da stampare
                PagineDaStampare_internal = New SortedList
                OggettoNumeroPagina_internal.NumeroPagina = 0
                OggettoNumeroPagina_internal.NumeroPagineTotali = 0
                OggettoNumeroPagina_internal.NumeroPaginaRipetutaCorrente = 0

                '1. Inizio carico le informazioni sulle pagine.
                StringaDiComandoSQLServer = "Select SIDPagina, DescrizionePagina"
                StringaDiComandoSQLServer = StringaDiComandoSQLServer & " from ModuliStampaPagine"
                StringaDiComandoSQLServer = StringaDiComandoSQLServer & " where SIDModuloStampa = @SIDModuloStampa"
                StringaDiComandoSQLServer = StringaDiComandoSQLServer & " order by DescrizionePagina"

                SQLComandoSQLServerAvvio = New SqlCommand(StringaDiComandoSQLServer,
                                                          SQLConnessioneSQLServerAvvio)
                SQLComandoSQLServerAvvio.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampa_internal)
                Try
                    SQLDataReaderSQLServerAvvio = SQLComandoSQLServerAvvio.ExecuteReader()
                Catch ex As Exception
                    swSQLErrore = True
                    messaggiodiErroreSQL = ex.Message
                End Try

                If swSQLErrore = False Then
                    'Qua gli item da aggiungere ci sono...!
                    With SQLDataReaderSQLServerAvvio
                        If .HasRows Then
                            'Ok ci sono delle pagine da stampare...
                            'quindi le aggiungo ognuna alla pila
                            'che supporta le pagine da stampare.
                            While .Read
                                SIDPaginaDaElaborare = .GetGuid(0)
                                ' The designer's preview shows only the page it was asked for.
                                If SIDPaginaAnteprima_internal <> GUID_NULLO AndAlso SIDPaginaDaElaborare <> SIDPaginaAnteprima_internal Then Continue While
                                ' A NULL DescrizionePagina makes GetString throw here, because
                                ' only the open and ExecuteReader calls are inside Try.
                                DescrizionePaginaCorrente = .GetString(1).Trim

                                ' In the preview each page is listed once. When printing, the copy
                                ' count for the page comes from
                                ' CaricaControlliEContaPagineDaStampare. A result of 0 makes the
                                ' For loop run from N to N-1, so that page is skipped and the
                                ' total is unchanged.
                                If SwStampaAnteprima_internal = True Then
                                    'In caso di anteprima è sufficiente visualizzare
                                    'una sola copia del modulo stampa.
                                    NumeroCopieDaStampare = 1
                                Else
                                    'Sto stampando effettivamente, pertanto trovo
                                    'il numero di copie richieste per ogni pagina del
                                    'documento.
                                    NumeroCopieDaStampare =
                                        CaricaControlliEContaPagineDaStampare(SIDPaginaDaElaborare)
                                End If
                                ' Each copy gets a key of the page description followed by a
                                ' running counter that continues from NumeroPagineTotali, so keys
                                ' stay distinct between pages. For example, page "A" with 3 copies
                                ' gets "A0", "A1", "A2", and the next page "B" with 2 copies gets
                                ' "B3", "B4". SortedList.Add throws on a duplicate key.
                                For PaginaCorrente = OggettoNumeroPagina_internal.NumeroPagineTotali _
                                                     To OggettoNumeroPagina_internal.NumeroPagineTotali _
                                                     + NumeroCopieDaStampare - 1
                                    ' The SortedList orders keys as text, and pages are later
                                    ' taken from index 0. Print order therefore follows the
                                    ' description plus counter as a string, not the SQL order or
                                    ' numeric order. For example, "A10" sorts before "A2", but all
                                    ' copies of one page still map to the same SID. The value is
                                    ' the SID as a string and is turned back into a Guid when the
                                    ' page is taken.
                                    PagineDaStampare_internal.Add(
                                        DescrizionePaginaCorrente &
                                        PaginaCorrente,
                                        SIDPaginaDaElaborare.ToString)
                                Next

                                'Incremento il numero delle pagine totali.
                                OggettoNumeroPagina_internal.NumeroPagineTotali = OggettoNumeroPagina_internal.NumeroPagineTotali + NumeroCopieDaStampare
                            End While
                        Else
                            'Non ci sono righe... non dovrei andare comunque in errore...
                            'quindi annullo la procedura di stampa.
                            OggettoNumeroPagina_internal.NumeroPagineTotali = 0
                        End If
                        .Close()
                    End With
                Else
                    MsgBox(messaggiodiErroreSQL,
                           MsgBoxStyle.Critical,
                           My.Resources.Resources.Attenzione)
                End If
                ' The flag is cleared so that a failed query on this call does not carry over into
                ' the page-emission part below.
                swSQLErrore = False
            End If
            SQLConnessioneSQLServerAvvio.Close()
        Else
            'Visualizzo il messaggio WIN di errore.
            MsgBox(messaggiodiErroreSQL,
                   MsgBoxStyle.Critical,
                   My.Resources.Resources.Attenzione)
        End If

        'Carico o il prossimo valore dalla lista delle pagine da stampare...
        If PagineDaStampare_internal.Count > 0 Then
            'Ok, c'è qualcosa da stampare.

            OggettoNumeroPagina_internal.NumeroPagina = OggettoNumeroPagina_internal.NumeroPagina + 1

            SIDPaginaDaElaborare = New Guid(PagineDaStampare_internal.GetByIndex(0).ToString)
            PagineDaStampare_internal.RemoveAt(0)

            ' Copies of the same page are taken one after another, so NumeroPaginaRipetutaCorrente
            ' counts 1, 2, 3… within a page and restarts at 1 when the SID changes. It was set to
            ' 0 during setup, so a run whose first page matches the last SID of the previous run
            ' still starts at 1.
            If SIDUltimaPaginaStampata_internal = SIDPaginaDaElaborare Then
                OggettoNumeroPagina_internal.NumeroPaginaRipetutaCorrente = OggettoNumeroPagina_internal.NumeroPaginaRipetutaCorrente + 1
            Else
                SIDUltimaPaginaStampata_internal = SIDPaginaDaElaborare
                OggettoNumeroPagina_internal.NumeroPaginaRipetutaCorrente = 1
            End If
            Dim ErroreStampa As Boolean
            ErroreStampa = Not CaricaControlliEStampaPagina(OggettoNumeroPagina_internal,
                                                            SIDPaginaDaElaborare, e)
            'mostro la pagina da stampare (equivale alla prossima).
            VisualizzaNumeroPaginaCorrente()

            'Visualizzo eventuali errori...
            If ErroreStampa = True Then
                MsgBox(My.Resources.Resources.Errori_durante_la_stampa_della_pagina & " " &
                        OggettoNumeroPagina_internal.NumeroPagina & "!",
                       MsgBoxStyle.Critical,
                       My.Resources.Resources.Attenzione)
            End If
            ' The run continues while pages remain. With 3 pages in total, after the third page
            ' NumeroPagina is 3, HasMorePages becomes False and the first-run flag is re-armed.
            If OggettoNumeroPagina_internal.NumeroPagineTotali >
            OggettoNumeroPagina_internal.NumeroPagina Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                SwPrimaEsecuzioneStampa_internal = True
                Exit Sub
            End If
        Else
            'Nulla da stampare: la prossima anteprima o stampa ricarica le pagine.
            SwPrimaEsecuzioneStampa_internal = True
        End If
    End Sub

    Private Sub CheckBoxMostraAreaStampabile_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxMostraAreaStampabile.CheckedChanged
        ControlloAnteprima_internal.InvalidatePreview()
    End Sub
    Private Sub ButtonStampaAvanzata_Click(sender As System.Object, e As System.EventArgs) Handles ButtonStampaAvanzata.Click

        Dim swSQLErrore As Boolean = False
        Dim messaggiodiErroreSQL As String = ""
        Dim printDiag As System.Windows.Forms.PrintDialog = New PrintDialog()

        Dim ItemCorrenteImageComboBoxStampanteCorrente As ImageControlItem =
                            ImageComboBoxStampanteCorrente.SelectedItem
        Dim StampanteCorrente As System.Drawing.Printing.PrinterSettings =
                            ItemCorrenteImageComboBoxStampanteCorrente.Tag
        Dim ItemImageComboBoxFormatiDisponibili As ImageControlItem _
                = ImageComboBoxFormatiDisponibili.SelectedItem
        Dim FormatoSelezionato As PaperSize =
                        ItemImageComboBoxFormatiDisponibili.Tag

        'Il sistema di stampa consolidato su bordo assoluto pagina
        'implica che, indifferentemente dal valore di Portrait o Landscape,
        'il formato da impostare sulla stampante deve essere portato a
        'questo valore.
        StampanteCorrente.DefaultPageSettings.PaperSize =
                            FormatoSelezionato

        ControlloAnteprima_internal.Document.PrinterSettings = StampanteCorrente
        ' Copies and Collate come from the form controls on every print, after the PrinterSettings
        ' object has been replaced.
        ControlloAnteprima_internal.Document.PrinterSettings.Copies = NumericUpDownNumeroCopie.Value
        ControlloAnteprima_internal.Document.PrinterSettings.Collate = CheckBoxCopieFascicolate.Checked

        If RadioButtonPortrait.Checked = True Then
            ControlloAnteprima_internal.Document.DefaultPageSettings.Landscape = False
        Else
            ControlloAnteprima_internal.Document.DefaultPageSettings.Landscape = True

        End If
        DocumentoCorrenteWidth_global = FormatoSelezionato.Width
        DocumentoCorrenteHeight_global = FormatoSelezionato.Height
        'Il Delta è una variazione, in positivo o negativo, del formato, ove
        'questo è rappresentato dalla PrintableArea (dovuto alle caratteristiche
        'non ideali delle stampanti...!
        CoefficienteDisplacement_X_global = (ControlloAnteprima_internal.Document.DefaultPageSettings.PrintableArea.Width / FormatoSelezionato.Width)
        CoefficienteDisplacement_Y_global = (ControlloAnteprima_internal.Document.DefaultPageSettings.PrintableArea.Height / FormatoSelezionato.Height)
        printDiag.Document = ControlloAnteprima_internal.Document
        printDiag.UseEXDialog = True

        ' The dialog shares the same Document, so a printer or format changed there is what
        ' Print() uses. The form closes only after a print without exceptions. After a cancel or
        ' an error it stays open.
        If printDiag.ShowDialog() = DialogResult.OK Then
            Try
                ControlloAnteprima_internal.Document.Print()
            Catch except As Exception
                swSQLErrore = True
                messaggiodiErroreSQL = except.Message
            End Try
            If swSQLErrore = True Then
                'Visualizzo il messaggio WIN di errore.
                MsgBox(messaggiodiErroreSQL,
                       MsgBoxStyle.Critical,
                       My.Resources.Resources.Attenzione)
            Else
                Me.Close()
            End If
        End If
        'Sul dialogbox di stampa potrebbe essere stata operata una modifica
        'del formato (o di stampante!).
        'per questo motivo devono essere AZZERATI i delta... se ci la va
        'è già tutto a posto così... se serve "DeltarE" altrimenti!
        DocumentoCorrente_DeltaX_global = 0
        DocumentoCorrente_DeltaY_global = 0
    End Sub
    Private Sub ButtonStampaDiretta_Click(sender As System.Object, e As System.EventArgs) Handles ButtonStampaDiretta.Click
        Dim swSQLErrore As Boolean = False
        Dim messaggiodiErroreSQL As String = ""
        Dim printDiag As System.Windows.Forms.PrintDialog = New PrintDialog()

        Dim ItemCorrenteImageComboBoxStampanteCorrente As ImageControlItem =
                                    ImageComboBoxStampanteCorrente.SelectedItem
        Dim StampanteCorrente As System.Drawing.Printing.PrinterSettings =
                                    ItemCorrenteImageComboBoxStampanteCorrente.Tag
        Dim ItemImageComboBoxFormatiDisponibili As ImageControlItem _
                    = ImageComboBoxFormatiDisponibili.SelectedItem
        Dim FormatoSelezionato As PaperSize =
                        ItemImageComboBoxFormatiDisponibili.Tag

        'Il sistema di stampa consolidato su bordo assoluto pagina
        'implica che, indifferentemente dal valore di Portrait o Landscape,
        'il formato da impostare sulla stampante deve essere portato a
        'questo valore.
        StampanteCorrente.DefaultPageSettings.PaperSize =
                            FormatoSelezionato

        ControlloAnteprima_internal.Document.PrinterSettings = StampanteCorrente
        ControlloAnteprima_internal.Document.PrinterSettings.Copies = NumericUpDownNumeroCopie.Value
        ControlloAnteprima_internal.Document.PrinterSettings.Collate = CheckBoxCopieFascicolate.Checked

        If RadioButtonPortrait.Checked = True Then
            ControlloAnteprima_internal.Document.DefaultPageSettings.Landscape = False
        Else
            ControlloAnteprima_internal.Document.DefaultPageSettings.Landscape = True

        End If
        DocumentoCorrenteWidth_global = FormatoSelezionato.Width
        DocumentoCorrenteHeight_global = FormatoSelezionato.Height

        'Il Delta è una variazione, in positivo o negativo, del formato, ove
        'questo è rappresentato dalla PrintableArea (dovuto alle caratteristiche
        'non ideali delle stampanti...!
        CoefficienteDisplacement_X_global = (ControlloAnteprima_internal.Document.DefaultPageSettings.PrintableArea.Width / FormatoSelezionato.Width)
        CoefficienteDisplacement_Y_global = (ControlloAnteprima_internal.Document.DefaultPageSettings.PrintableArea.Height / FormatoSelezionato.Height)

        Try
            ControlloAnteprima_internal.Document.Print()
        Catch except As Exception
            swSQLErrore = True
            messaggiodiErroreSQL = except.Message
        End Try
        If swSQLErrore = True Then
            'Visualizzo il messaggio WIN di errore.
            MsgBox(messaggiodiErroreSQL,
                   MsgBoxStyle.Critical,
                   My.Resources.Resources.Attenzione)
        Else
            Me.Close()
        End If

        'Devono essere AZZERATI i delta... se ci la va
        'è già tutto a posto così... se serve "DeltarE" altrimenti!
        DocumentoCorrente_DeltaX_global = 0
        DocumentoCorrente_DeltaY_global = 0
    End Sub
    Private Sub ButtonAnnulla_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    Private Sub ButtonZoomPiù_Click(sender As System.Object, e As System.EventArgs) Handles ButtonZoomPiù.Click
        Try
            ' Each click scales the zoom by 10%, so it compounds: 1.0 → 1.1 → 1.21. Zooming in
            ' then out gives 0.99, not 1.0. Exceptions from invalid values are discarded.
            ControlloAnteprima_internal.Zoom = ControlloAnteprima_internal.Zoom * 1.1
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonZoomMeno_Click(sender As System.Object, e As System.EventArgs) Handles ButtonZoomMeno.Click
        Try
            ControlloAnteprima_internal.Zoom = ControlloAnteprima_internal.Zoom * 0.9
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ButtonPaginaIndietro_Click(sender As System.Object, e As System.EventArgs) Handles ButtonPaginaIndietro.Click
        Try
            ' Moving before the first page throws, and the exception is discarded. The page label
            ' is refreshed anyway.
            ControlloAnteprima_internal.StartPage = ControlloAnteprima_internal.StartPage - 1
        Catch ex As Exception
        End Try
        VisualizzaNumeroPaginaCorrente()
    End Sub

    Private Sub ButtonPaginaAvanti_Click(sender As System.Object, e As System.EventArgs) Handles ButtonPaginaAvanti.Click
        Try
            ControlloAnteprima_internal.StartPage = ControlloAnteprima_internal.StartPage + 1
        Catch ex As Exception

        End Try
        VisualizzaNumeroPaginaCorrente()
    End Sub

    Private Sub ButtonAutoZoom_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAutoZoom.Click
        ' This restores fit-to-window after manual zoom steps.
        ControlloAnteprima_internal.AutoZoom = True
    End Sub

    Private Sub RadioButtonPortrait_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonPortrait.CheckedChanged

        'Imposto una variabile generica che NON si sposta insieme ad eventuali
        'finestre di dialogo... che stampa... ALL'ORIENTAMENTO attuale dello
        'schermo.
        DocumentoCorrenteLandscape_global = False

        If RadioButtonPortrait.Checked = True Then
            'Porto l'impostazione orientamento Landscape sul document che
            'stamperò nella Preview.
            If ControlloAnteprima_internal.Document IsNot Nothing Then
                ControlloAnteprima_internal.Document.DefaultPageSettings.Landscape = False
            End If

        End If
        ControlloAnteprima_internal.InvalidatePreview()

    End Sub

    Private Sub RadioButtonLandscape_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonLandscape.CheckedChanged

        'Imposto una variabile generica che NON si sposta insieme ad eventuali
        'finestre di dialogo... che stampa... ALL'ORIENTAMENTO attuale dello
        'schermo.
        DocumentoCorrenteLandscape_global = True

        If RadioButtonLandscape.Checked = True Then
            'Porto l'impostazione orientamento Landscape sul document che
            'stamperò nella Preview.
            If ControlloAnteprima_internal.Document IsNot Nothing Then
                ControlloAnteprima_internal.Document.DefaultPageSettings.Landscape = True
            End If
        End If
        ControlloAnteprima_internal.InvalidatePreview()
    End Sub

    Private Sub RadioButtonUnaPagina_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonUnaPagina.CheckedChanged
        If RadioButtonUnaPagina.Checked = True Then
            ControlloAnteprima_internal.Columns = 1
        End If
    End Sub

    Private Sub RadioButtonDuePagine_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButtonDuePagine.CheckedChanged
        If RadioButtonDuePagine.Checked = True Then
            ControlloAnteprima_internal.Columns = 2
        End If
    End Sub
    Private Sub ImageComboBoxStampanteCorrente_Load(sender As System.Object, e As System.EventArgs) Handles ImageComboBoxStampanteCorrente.Load
    End Sub

    Private Sub ImageComboBoxStampanteCorrente_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ImageComboBoxStampanteCorrente.SelectedIndexChanged
        'La procedura si occupa di caricare la lista dei formati
        'disponibili per la STAMPANTE SELEZIONATA.
        Dim ItemCorrenteImageComboBoxStampanteCorrente As LanleRix.ImageControls.ImageControlItem =
                        ImageComboBoxStampanteCorrente.SelectedItem
        Dim StampanteCorrente As System.Drawing.Printing.PrinterSettings =
                        ItemCorrenteImageComboBoxStampanteCorrente.Tag
        Dim NomeStampanteCorrente As String = StampanteCorrente.PrinterName

        'Popolo le variabili pubbliche LEGATE ALLA STAMPANTE SELEZIONATA
        StampanteCorrenteBordoAssolutoSinistra_global = StampanteCorrente.DefaultPageSettings.HardMarginX
        StampanteCorrenteBordoAssolutoAlto_global = StampanteCorrente.DefaultPageSettings.HardMarginY
        StampanteCorrenteBordoAssolutoDestra_global =
            StampanteCorrente.DefaultPageSettings.PaperSize.Width -
            (StampanteCorrenteBordoAssolutoSinistra_global +
            StampanteCorrente.DefaultPageSettings.PrintableArea.Width)
        StampanteCorrenteBordoAssolutoBasso_global =
            StampanteCorrente.DefaultPageSettings.PaperSize.Height -
            (StampanteCorrenteBordoAssolutoAlto_global +
            StampanteCorrente.DefaultPageSettings.PrintableArea.Height)

        'Poiché cambiando stampante non è detto che Portrait
        'abbia lo stesso valore del precedente, riporto il
        'valore all'impostazione standard Portrait.
        RadioButtonPortrait.Checked = True

        If ComboBoxAngoloRotazioneTesto.Items.Count > 0 Then
            ComboBoxAngoloRotazioneTesto.SelectedIndex = 0
        End If


        Try
            CaricaListaFormatiDisponibiliPerStampanteSelezionata()
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_visualizzare_l_anteprima_di_stampa & ". " &
                   My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " &
                   ex.Message,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)
        End Try

        'Nessun formato è evidenziato in anteprima dell'immaigne.
        'l'utente deve cambiarlo e sceglierlo dal ComboBox manualmente...

    End Sub

    Private Sub ImageComboBoxFormatiDisponibili_Load(sender As System.Object, e As System.EventArgs) Handles ImageComboBoxFormatiDisponibili.Load
    End Sub

    Private Sub ImageComboBoxFormatiDisponibili_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ImageComboBoxFormatiDisponibili.SelectedIndexChanged

        'Devo caricare il formato selezionato della stampante.
        Dim ErroriDiConnessione As Boolean = False

        'Scarico l'item selezionato dal ComboBox per recuperare il tag.
        Dim ItemCorrenteImageComboBox As LanleRix.ImageControls.ImageControlItem
        ItemCorrenteImageComboBox = ImageComboBoxFormatiDisponibili.SelectedItem

        Dim itemFormatoCorrente As PaperSize
        Try
            ' SelectedItem can be Nothing or carry a Tag that is not a PaperSize. The resulting
            ' exception is caught and the handler stops without touching the document.
            itemFormatoCorrente = ItemCorrenteImageComboBox.Tag
        Catch ex As Exception
            MsgBox(ex.Message,
               MsgBoxStyle.Critical,
               My.Resources.Attenzione)
            ErroriDiConnessione = True
        End Try

        If ErroriDiConnessione = True Then
            'Errore presente in lavorazione delle pagine: NON PROSEGUO...!
            Exit Sub
        End If

        'Carico il formato e l'orientamento correnti (contenuti nell'item).

        Dim ImpostazioniStampanteAttuali As New PrinterSettings
        Try
            ' A new PrinterSettings targets the system default printer, not the one selected in
            ' the combo. Only the paper size is carried over here. The chosen printer is applied
            ' again by the print buttons before Print().
            ImpostazioniStampanteAttuali.DefaultPageSettings.PaperSize =
                                        itemFormatoCorrente
        Catch ex As Exception
            MsgBox(ex.Message,
            MsgBoxStyle.Critical,
            My.Resources.Attenzione)
            ErroriDiConnessione = True
        End Try

        If ErroriDiConnessione = True Then
            'Errore presente in lavorazione delle pagine: NON PROSEGUO...!
            Exit Sub
        End If

        Try
            ControlloAnteprima_internal.Document.PrinterSettings =
                                ImpostazioniStampanteAttuali
        Catch ex As Exception
            MsgBox(ex.Message,
            MsgBoxStyle.Critical,
            My.Resources.Attenzione)
            ErroriDiConnessione = True
        End Try
        If ErroriDiConnessione = True Then
            'Errore presente in lavorazione delle pagine: NON PROSEGUO...!
            Exit Sub
        End If

        DocumentoCorrenteWidth_global = itemFormatoCorrente.Width
        DocumentoCorrenteHeight_global = itemFormatoCorrente.Height

        'Forzo il portrait a true aggiornando il campo relativo.

        RadioButtonPortrait.Checked = True

        'Lancio l'invalidate della preview in modo da aggiornarla
        Try
            ControlloAnteprima_internal.InvalidatePreview()
        Catch ex As Exception

            MsgBox(ex.Message,
                      MsgBoxStyle.Critical,
                      My.Resources.Attenzione)
        End Try

    End Sub

    Private Sub ComboBoxAngoloRotazioneTesto_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBoxAngoloRotazioneTesto.SelectedIndexChanged
        Dim ValoreRotazione As Integer
        Try
            ' If SelectedItem is Nothing, the conversion gives 0, which selects G_0. Any value
            ' other than 0, 90, 180 or 270 leaves DocumentoCorrenteRotazione_global unchanged.
            ValoreRotazione = CType(ComboBoxAngoloRotazioneTesto.SelectedItem, Integer)
        Catch ex As Exception
            ValoreRitorno_internal = False
        End Try
        'Carico la variabile principale che verrà utilizzata nella stampa.
        'in base al valore del combo box.
        Select Case ValoreRotazione
            Case 0
                DocumentoCorrenteRotazione_global = GradiDiRotazione.G_0
            Case 90
                DocumentoCorrenteRotazione_global = GradiDiRotazione.G_90
            Case 180
                DocumentoCorrenteRotazione_global = GradiDiRotazione.G_180
            Case 270
                DocumentoCorrenteRotazione_global = GradiDiRotazione.G_270
        End Select
        'Rieseguo l'InvalidatePreview
        ControlloAnteprima_internal.InvalidatePreview()
    End Sub
    Private Sub NumericUpDownNumeroCopie_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDownNumeroCopie.ValueChanged
        'Devo abilitare o disabilitare il tasto FasciolneCopie in base se la quantità di exemplar
        'da stampare sia maggiore di 1 o meno.
        If NumericUpDownNumeroCopie.Value > 1 Then
            CheckBoxCopieFascicolate.Enabled = True
        Else
            CheckBoxCopieFascicolate.Enabled = False
        End If
    End Sub
    Private Sub CheckBoxCopieFascicolate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxCopieFascicolate.CheckedChanged
        If CheckBoxCopieFascicolate.Checked = True Then
            PictureBoxCopieFascicolate.Visible = True
            PictureBoxCopieNonFascicolate.Visible = False
        Else
            ' The driver warning appears at most once per form instance, the first time collation
            ' is turned off.
            If SwPvAvvisoCopieFascicolateVisualizzato_internal = False Then
                'Visualizzo il messaggio.
                SwPvAvvisoCopieFascicolateVisualizzato_internal = True
                MsgBox(My.Resources.Alcuni_driver_di_stampa_potrebbero_non_supportare_questa_opzione,
                       MsgBoxStyle.Exclamation,
                       My.Resources.Attenzione)
            End If
            PictureBoxCopieFascicolate.Visible = False
            PictureBoxCopieNonFascicolate.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the page count, description, type and page size of the module
    ''' SIDModuloStampa_internal. It returns False only when the connection, or one of the two
    ''' queries, fails to open.
    ''' </summary>
    Public Function RecuperaDatiModuloStampa() As Boolean
        Dim SQLConnessioneSQLServerAvvio As SqlConnection
        Dim SQLComandoSQLServerAvvio As SqlCommand
        Dim SQLDataReaderSQLServerAvvio As SqlDataReader = Nothing
        Dim swSQLErrore As Boolean
        Dim messaggiodiErroreSQL As String = ""
        'Stringa di comando per l'SQL Server.
        Dim StringaDiComandoSQLServer As String = ""

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)
        SQLConnessioneSQLServerAvvio = New SqlConnection(SP.StringaConnessione(NomeServer_internal,
                                                                               NomeDatabase_internal))
        Try
            SQLConnessioneSQLServerAvvio.Open()
        Catch ex As Exception
            swSQLErrore = True
            messaggiodiErroreSQL = ex.Message
        End Try
        If swSQLErrore = False Then

            '1. Carico il numero delle pagine del modulo.
            StringaDiComandoSQLServer = "Select count(*) as NumeroRecord"
            StringaDiComandoSQLServer = StringaDiComandoSQLServer & " from ModuliStampaPagine"
            StringaDiComandoSQLServer = StringaDiComandoSQLServer & " where SIDModuloStampa = @SIDModuloStampa"

            SQLComandoSQLServerAvvio = New SqlCommand(StringaDiComandoSQLServer,
                                                      SQLConnessioneSQLServerAvvio)
            SQLComandoSQLServerAvvio.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampa_internal)
            Try
                SQLDataReaderSQLServerAvvio = SQLComandoSQLServerAvvio.ExecuteReader()
            Catch ex As Exception
                swSQLErrore = True
                messaggiodiErroreSQL = ex.Message
            End Try

            If swSQLErrore = False Then
                With SQLDataReaderSQLServerAvvio
                    ' count(*) always returns exactly one row, so this branch is always taken when
                    ' the query succeeds. A module with no pages gives 0.
                    If .HasRows Then
                        'Ho trovato almeno una riga... dovrebbe essere solo una, quindi
                        'procedo con il suo caricamento.
                        .Read()
                        NumeroPagineNelModulo_internal = .GetInt32(0)
                    End If
                    .Close()
                End With

                '2. Carico la descrizione del modulo stampa ed il tipo modulo.
                StringaDiComandoSQLServer = "Select DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight"
                StringaDiComandoSQLServer = StringaDiComandoSQLServer & " from ModuliStampa"
                StringaDiComandoSQLServer = StringaDiComandoSQLServer & " where SIDModuloStampa = @SIDModuloStampa"

                SQLComandoSQLServerAvvio = New SqlCommand(StringaDiComandoSQLServer,
                                                          SQLConnessioneSQLServerAvvio)
                SQLComandoSQLServerAvvio.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampa_internal)
                Try
                    SQLDataReaderSQLServerAvvio = SQLComandoSQLServerAvvio.ExecuteReader()
                Catch ex As Exception
                    swSQLErrore = True
                    messaggiodiErroreSQL = ex.Message
                End Try

                If swSQLErrore = False Then
                    With SQLDataReaderSQLServerAvvio
                        Try
                        If .HasRows Then
                            'Ho trovato almeno una riga... dovrebbe essere solo una, quindi
                            'procedo con il suo caricamento.
                            .Read()
                            DescrizioneModuloStampa_internal = Trim(.GetString(0))
                            ' The columns must be smallint for TipoModulo and int for width and
                            ' height. Other types or NULL values throw here, and this is not
                            ' caught.
                            TipoModulo_internal = .GetInt16(1)
                            PaginaWidth_internal = .GetInt32(2)
                            PaginaHeight_internal = .GetInt32(3)
                        Else
                            ' A missing module row shows a message without setting the error flag.
                            ' The function still returns True, and the fields keep their previous
                            ' values.
                            MsgBox(My.Resources.Il_modulo_specificato_non_è_stato_trovato_nel_database,
                                   MsgBoxStyle.Critical,
                                   My.Resources.Attenzione)
                        End If
                        Finally
                        .Close()
                        SQLConnessioneSQLServerAvvio.Close()
                        End Try
                    End With
                Else
                    'Visualizzo il messaggio WIN di errore.
                    MsgBox(messaggiodiErroreSQL,
                           MsgBoxStyle.Critical,
                           My.Resources.Attenzione)
                End If
            Else
                'Visualizzo il messaggio WIN di errore.
                MsgBox(messaggiodiErroreSQL,
                       MsgBoxStyle.Critical,
                       My.Resources.Attenzione)
            End If

            'Chiudo il canale SQL Server.
            SQLConnessioneSQLServerAvvio.Close()
        Else
            'Visualizzo il messaggio WIN di errore.
            MsgBox(messaggiodiErroreSQL,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)
        End If
        ' Only a failed open or ExecuteReader makes this False. The messages shown above do not
        ' change the result.
        Return Not swSQLErrore
    End Function

End Class
