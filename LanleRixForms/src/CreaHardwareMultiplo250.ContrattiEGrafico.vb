' Fills the contract area of a user control: when a contract is picked it shows the contract's
' status, loads its priority and coverage choices, and draws the weekly hours of a coverage as
' bars on a small chart. The combo event handler opens a connection and runs up to five queries in
' a fixed order: the contract, the system priority, the other priorities, the system coverage and
' the other coverages. When the system coverage row is found, the handler hands it to the chart
' routine, which reads that coverage's periods on its own connection. The chart routine turns each
' period into one rectangle that the pixel routine paints. The FinestraInCaricamento flag is
' shared state that lets the handler change the contract combo's selection without running itself
' again.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls


Partial Public Class CreaHardwareMultiplo250 ' HWC250
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Redraws the chart for one coverage: it resets the picture to a blank copy of a hidden
    ''' template image, then paints one bar per stored period, one column per weekday, with start
    ''' and end times mapped to vertical pixels. If the connection cannot be opened nothing is drawn
    ''' and the picture keeps what it showed before.
    ''' </summary>
    Private Sub DisegnaGrafico(Organizzazione As Guid, Contratto As Guid, Copertura As Guid)

        Dim ConnessioneSQL As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim ComandoSQL As SqlCommand
        Dim LetturaSQL As SqlDataReader = Nothing

        ' wExceptionS records a failed Open and wExceptionO a failed query; each one decides
        ' whether the later steps run.
        Dim wExceptionS, wExceptionO As Boolean
        Dim wMsg As String

        Dim wByteGiorno As Byte
        Dim wGiornoOraInizio, wGiornoOraFine As DateTime

        Dim wOraMinutiAssoluti, wGiornoMinuti As Long
        Dim wGiornoDecimali As Double
        Dim wPixelMinutiInizio, wPixelMinuti As Single

        Dim wLarghezzaPicture, wDistanzaInizio, wLarghezzaGiorno, wLarghezzaBarra As Integer
        Dim wPixelXInizio, wPixelXFine, wPixelYOraInizio, wPixelYOraFine As Long

        Try
            ConnessioneSQL.Open()
        Catch Err As Exception
            wExceptionS = True
            wMsg = Err.Message
        End Try

        If wExceptionS = False Then
            ' The chart's vertical scale runs from y 15 for midnight at the start of the day to y
            ' 83 for midnight at the end, so a whole day spans 68 pixels.
            wOraMinutiAssoluti = 15 'NUMERO DI PIXEL NON USABILI x lato
            wGiornoMinuti = 83
            wLarghezzaPicture = 245
            ' A weekday column starts 43 pixels from the left, each day is 22 pixels wide, and a
            ' bar covers 11 of them.
            wDistanzaInizio = 43
            wLarghezzaGiorno = 22
            wLarghezzaBarra = 11
            ' Pixels per minute: (83 - 15) / 1440 = 68 / 1440, about 0.0472. VB's / always divides
            ' as floating point, so the two Long values do not truncate to zero here.
            wGiornoDecimali = (wGiornoMinuti - wOraMinutiAssoluti) / 1440

            ' StringaSQL is not a local, so each query overwrites the same shared string.
            StringaSQL = "Select GiornoDellaSettimana, OraInizio, OraFine"
            StringaSQL += " from ContrattiTipiCoperturaPeriodi"
            StringaSQL += " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            StringaSQL += "   and SIDContratto = '" & Contratto.ToString & "'"
            StringaSQL += "   and SIDCopertura = '" & Copertura.ToString & "'"
            ' Rows come back grouped by weekday and, within a day, ordered by start time, so the
            ' bars are painted in that order.
            StringaSQL += " order by GiornoDellaSettimana, OraInizio"
            ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
            Try
                LetturaSQL = ComandoSQL.ExecuteReader
            Catch Err As Exception
                wExceptionO = True
                wMsg = Err.Message
            End Try
            If wExceptionO = False Then
                ' The old image is saved before the new one is assigned and only disposed
                ' afterwards, so the PictureBox never holds a disposed image.
                Dim wImmagineVecchia As Image = PictureBoxGrafico.Image
                ' A clone of the hidden template is used so the painting below never changes the
                ' template itself.
                PictureBoxGrafico.Image = CType(PictureBoxGraficoNascosto.Image.Clone, Image)
                If wImmagineVecchia IsNot Nothing Then wImmagineVecchia.Dispose()
                With LetturaSQL
                    ' A coverage with no periods leaves the chart as the blank template.
                    If .HasRows Then
                        Do While .Read
                            ' The weekday byte picks the column: day 1 is the first column at x
                            ' 43, and day 7 starts at 43 + 6 * 22 = 175.
                            wByteGiorno = .GetByte(0)
                            wGiornoOraInizio = .GetDateTime(1)
                            wGiornoOraFine = .GetDateTime(2)
                            ' Only hour and minute count; the date part of the stored values does
                            ' not move the bar.
                            wPixelMinutiInizio = wGiornoOraInizio.Hour * 60 + wGiornoOraInizio.Minute
                            wPixelMinuti = wGiornoOraFine.Hour * 60 + wGiornoOraFine.Minute
                            ' The test compares whole DateTime values, so an end at 00:00 becomes
                            ' 1440 whenever it differs from the start, on the same date or a later
                            ' one; the bar then reaches the bottom, y 83.
                            If wGiornoOraFine <> wGiornoOraInizio And wPixelMinuti = 0 Then wPixelMinuti = 1440 'CAPITA SE ORA INIZIO MAGGIORE DI ORA FINE MAGARI PER CERNEREA
                            ' Example: a start at 08:00 is 480 minutes, 480 * 0.0472 + 15 is about
                            ' 37.67, and CLng below rounds it to y 38. An end at 18:00 is 1080
                            ' minutes, giving 51 + 15 = y 66.
                            wPixelMinutiInizio = CSng(wPixelMinutiInizio * wGiornoDecimali + wOraMinutiAssoluti)
                            wPixelMinuti = CSng(wPixelMinuti * wGiornoDecimali + wOraMinutiAssoluti)
                            ' For day 1 the bar spans x 43 to 43 + 11 = 54; the right edge is
                            ' always the left edge plus 11.
                            wPixelXInizio = wDistanzaInizio + (wByteGiorno - 1) * wLarghezzaGiorno
                            wPixelYOraInizio = CLng(wPixelMinutiInizio)
                            wPixelXFine = wDistanzaInizio + (wByteGiorno - 1) * wLarghezzaGiorno + wLarghezzaBarra
                            wPixelYOraFine = CLng(wPixelMinuti)
                            ' The pixels are written into the image the PictureBox now shows, with
                            ' a magenta fill and a black outline.
                            DisegnaRettangolo(PictureBoxGrafico.Image, wPixelXInizio, wPixelYOraInizio, wPixelXFine, wPixelYOraFine, Color.Magenta, Color.Black)
                        Loop
                    End If
                    ' The reader is closed before the connection is closed at the end of the
                    ' method.
                    .Close()
                End With
            Else
                ' If the query fails, the coverage combo is disabled and the chart shows a copy of
                ' the access-denied template instead of bars.
                ImageComboTipiCopertura.Enabled = False
                PictureBoxGrafico.Image = CType(PictureBoxGraficoNascostoVietato.Image.Clone, Image)
            End If
            ConnessioneSQL.Close()
        End If
    End Sub

    ''' <summary>
    ''' Paints a filled rectangle pixel by pixel, with both corners included. Pixels on the first or
    ''' last row or column get ColoreEsterno and all others get ColoreInterno. The corners may be
    ''' given in any order, because the four branches always loop from the smaller value to the
    ''' larger. Example: (43,38)-(54,66) covers 12 columns by 29 rows, with an interior of 10 by 27.
    ''' Bitmap.SetPixel throws if a point lies outside the bitmap.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, x1 As Long, y1 As Long, x2 As Long, y2 As Long, ByRef ColoreInterno As Color, ByRef ColoreEsterno As Color)
        Dim x, y As Long
        ' When y1 equals y2 the Else branch runs and paints a single row, all of it in the outline
        ' colour.
        If y1 < y2 Then 'se il rettangolo va disegnato dall'alto verso il basso
            For y = y1 To y2 Step 1
                ' When x1 equals x2 the Else branch below runs, giving a one-pixel-wide column
                ' painted entirely in the outline colour.
                If x1 < x2 Then 'se il rettangolo va disegnato da sinistra verso destra
                    For x = x1 To x2 Step 1
                        ' The edge tests use the original x1, x2, y1 and y2 rather than the loop
                        ' bounds, so the same tests work whichever way the corners were given.
                        If x = x1 Or x = x2 Then 'se ci troviamo sul lato verticale sinistro o destro
                            SupportoGrafico.SetPixel(x, y, ColoreEsterno)
                        Else 'se ci troviamo tra i lati verticali sinistro e destro
                            If y = y1 Or y = y2 Then 'se ci troviamo sul lato orizzontale superiore o inferiore
                                SupportoGrafico.SetPixel(x, y, ColoreEsterno)
                            Else 'se ci troviamo tra i lati orizzontali superiore o inferiore
                                SupportoGrafico.SetPixel(x, y, ColoreInterno)
                            End If
                        End If
                    Next
                Else 'se il rettangolo va disegnato da destra verso sinistra
                    ' With the corners reversed, the loop starts from x2, so it still counts
                    ' upwards and runs at least once.
                    For x = x2 To x1 Step 1
                        If x = x1 Or x = x2 Then 'se ci troviamo sul lato verticale sinistro o destro
                            SupportoGrafico.SetPixel(x, y, ColoreEsterno)
                        Else 'se ci troviamo tra i lati verticali sinistro e destro
                            If y = y1 Or y = y2 Then 'se ci troviamo sul lato orizzontale superiore o inferiore
                                SupportoGrafico.SetPixel(x, y, ColoreEsterno)
                            Else 'se ci troviamo tra i lati orizzontali superiore o inferiore
                                SupportoGrafico.SetPixel(x, y, ColoreInterno)
                            End If
                        End If
                    Next
                End If
            Next
        Else 'se il rettangolo va disegnato dal basso verso l'alto
            ' The bottom-to-top case swaps the vertical loop bounds in the same way, and the inner
            ' column loops repeat the two horizontal cases unchanged.
            For y = y2 To y1 Step 1
                If x1 < x2 Then 'se il rettangolo va disegnato da sinistra verso destra
                    For x = x1 To x2 Step 1
                        If x = x1 Or x = x2 Then 'se ci troviamo sul lato verticale sinistro o destro
                            SupportoGrafico.SetPixel(x, y, ColoreEsterno)
                        Else 'se ci troviamo tra i lati verticali sinistro e destro
                            If y = y1 Or y = y2 Then 'se ci troviamo sul lato orizzontale superiore o inferiore
                                SupportoGrafico.SetPixel(x, y, ColoreEsterno)
                            Else 'se ci troviamo tra i lati orizzontali superiore o inferiore
                                SupportoGrafico.SetPixel(x, y, ColoreInterno)
                            End If
                        End If
                    Next
                Else 'se il rettangolo va disegnato da destra verso sinistra
                    For x = x2 To x1 Step 1
                        If x = x1 Or x = x2 Then 'se ci troviamo sul lato verticale sinistro o destro
                            SupportoGrafico.SetPixel(x, y, ColoreEsterno)
                        Else 'se ci troviamo tra i lati verticali sinistro e destro
                            If y = y1 Or y = y2 Then 'se ci troviamo sul lato orizzontale superiore o inferiore
                                SupportoGrafico.SetPixel(x, y, ColoreEsterno)
                            Else 'se ci troviamo tra i lati orizzontali superiore o inferiore
                                SupportoGrafico.SetPixel(x, y, ColoreInterno)
                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reacts to a new contract choice. It shows the contract's status in LabelTipoContratto and
    ''' refills the priority and coverage combos, with the system entry first when it exists and the
    ''' others after it in description order. It then displays the response and fix minutes and
    ''' draws the chart for the system coverage. Any failure restores the initial contract, priority
    ''' and coverage SIDs, replaces the combos with access-denied items and disables them.
    ''' </summary>
    Private Sub ImageComboContratti_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboContratti.SelectedIndexChanged
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim LetturaSQL As SqlDataReader = Nothing

        Dim SIDPriorità_CurVal As Guid
        Dim SIDCopertura_CurVal As Guid
        Dim IndiceItemC As ImageControlItem
        Dim wMsg As String

        ' FinestraInCaricamento is set to True around every change this handler makes to the
        ' contract combo's selection, so the event raised by that change does nothing here.
        If Not FinestraInCaricamento Then
            ' The contract SID is taken from the Tag of the selected item, which the fallback code
            ' below also fills with a Guid.
            SIDContratto = CType(ImageComboContratti.SelectedItem.Tag, Guid)

            Dim wExceptionS, wExceptionO As Boolean


            ' Both dependent combos are emptied first, so each branch below only adds items,
            ' including the access-denied branch at the end, which adds its items without
            ' clearing.
            ImageComboTipiPriorità.Clear()
            ImageComboTipiCopertura.Clear()

            ImageComboTipiPriorità.Enabled = True
            ImageComboTipiCopertura.Enabled = True


            ' One connection serves all five queries in turn; each reader is closed before the
            ' next command runs on it.
            ConnessioneSQL = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            ' When Open fails no query runs; the error is shown, the initial SIDs come back and
            ' both combos get an access-denied item.
            Try
                ConnessioneSQL.Open()
            Catch Err As Exception
                wExceptionS = True
                wMsg = Err.Message
            End Try

            'SYSTEM STATE
            If wExceptionS = False Then

                ' This first query reads the contract's kind together with its expiry date and
                ' ticket counts.
                StringaSQL = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                StringaSQL += " from Contratti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)

                Try
                    LetturaSQL = ComandoSQL.ExecuteReader
                Catch Err As Exception
                    wExceptionO = True
                    wMsg = Err.Message
                End Try

                If wExceptionO = False Then
                    With LetturaSQL
                        ' If the contract row is missing, the label keeps its previous text and
                        ' colour and loading continues.
                        If .HasRows Then
                            .Read()
                            TipoContratto = .GetByte(0)
                            DataScadenzaContratto = .GetDateTime(1)
                            NumeroTicketUsati = .GetInt32(2)
                            NumeroTicketMax = .GetInt32(3)
                            ' Kind 0 never expires. Kind 1 is checked against its expiry date, and
                            ' kind 2 against its ticket counts. Any other value leaves the label
                            ' unchanged.
                            If TipoContratto = 0 Then
                                LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                            If TipoContratto = 1 Then
                                ' Only whole dates are compared, so a contract that expires today
                                ' still counts as active; it is shown as expired from the
                                ' following day.
                                If DataScadenzaContratto.Date < Today Then
                                    LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, FormatoDataLunga_internal)
                                    LabelTipoContratto.ForeColor = Color.Red
                                Else
                                    LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, FormatoDataLunga_internal)
                                    LabelTipoContratto.ForeColor = Color.Black
                                End If
                            End If
                            If TipoContratto = 2 Then
                                ' Example: 10 tickets used of 10 shows the exhausted message in
                                ' red, while 3 of 10 shows the used count and the maximum.
                                If NumeroTicketUsati >= NumeroTicketMax Then
                                    LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                                    LabelTipoContratto.ForeColor = Color.Red
                                Else
                                    LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & CStr(NumeroTicketUsati) & " " & My.Resources.ticket_su & " " & CStr(NumeroTicketMax)
                                    LabelTipoContratto.ForeColor = Color.Black
                                End If
                            End If

                        End If
                        .Close()
                    End With
                Else
                    ' When the contract query fails, the whole control switches to access-denied
                    ' mode. The contract combo is rebuilt with a single forbidden item that keeps
                    ' the initial contract SID in its Tag.
                    SIDContratto = SIDContrattoIniziale
                    SIDPriorità = SIDPrioritàIniziale
                    SIDCopertura = SIDCoperturaIniziale
                    LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                    LabelTipoContratto.ForeColor = Color.Red

                    IndiceItemC = New ImageControlItem
                    IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    IndiceItemC.Text = My.Resources.ACCESSO_NEGATO
                    IndiceItemC.Tag = SIDContratto
                    ' Setting SelectedIndex raises this event again, so the flag makes that nested
                    ' call skip its body.
                    FinestraInCaricamento = True
                    ImageComboContratti.Clear()
                    ImageComboContratti.AddItem(IndiceItemC)
                    ImageComboContratti.SelectedIndex = 0
                    FinestraInCaricamento = False
                    ImageComboContratti.Enabled = False

                    ' The dependent combos get forbidden items carrying the restored initial SIDs
                    ' in their Tags.
                    ImageComboTipiPriorità.Clear()
                    IndiceItemC = New ImageControlItem
                    IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    IndiceItemC.Text = My.Resources.ACCESSO_NEGATO
                    IndiceItemC.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(IndiceItemC)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False

                    ImageComboTipiCopertura.Clear()
                    IndiceItemC = New ImageControlItem
                    IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    IndiceItemC.Text = My.Resources.ACCESSO_NEGATO
                    IndiceItemC.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(IndiceItemC)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False
                End If

                'SYSTEM STATE
                If wExceptionO = False Then

                    ' The system priority, identified by GUID_SISTEMA, is read by itself first so
                    ' that it becomes the first item in the combo and the one selected at the end.
                    StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    StringaSQL += " from ContrattiTipiPriorità"
                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    StringaSQL += "   and SIDPriorità = '" & GUID_SISTEMA.ToString & "'"
                    ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
                    Try
                        LetturaSQL = ComandoSQL.ExecuteReader
                    Catch Err As Exception
                        wExceptionO = True
                        wMsg = Err.Message
                    End Try

                    If wExceptionO = False Then
                        With LetturaSQL
                            If .HasRows Then
                                .Read()
                                SIDPriorità = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                MinutiResponse = .GetInt16(2)
                                MinutiFix = .GetInt16(3)
                                IndiceItemC = New ImageControlItem
                                IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                                IndiceItemC.Text = DescrizionePriorità
                                IndiceItemC.Tag = SIDPriorità
                                ImageComboTipiPriorità.AddItem(IndiceItemC)
                            End If
                            .Close()
                        End With
                    Else
                        ' On failure the selection returns to the initial contract, chosen by
                        ' comparing Tags as text, and every combo is disabled with the minutes set
                        ' to zero.
                        SIDContratto = SIDContrattoIniziale
                        SIDPriorità = SIDPrioritàIniziale
                        SIDCopertura = SIDCoperturaIniziale

                        FinestraInCaricamento = True

                        ' If no item matches, the selection stays as it is; if several match, the
                        ' last one wins.
                        For IndiceComboContratti = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items(IndiceComboContratti).Tag.ToString = SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = IndiceComboContratti
                            End If
                        Next

                        FinestraInCaricamento = False

                        ImageComboTipiPriorità.Clear()

                        IndiceItemC = New ImageControlItem
                        IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        IndiceItemC.Text = My.Resources.ACCESSO_NEGATO
                        IndiceItemC.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(IndiceItemC)

                        ImageComboTipiPriorità.Enabled = False

                        ' The minutes are reset so the labels show zero in access-denied mode.
                        MinutiResponse = 0
                        MinutiFix = 0

                        ImageComboTipiCopertura.Clear()

                        IndiceItemC = New ImageControlItem
                        IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        IndiceItemC.Text = My.Resources.ACCESSO_NEGATO
                        IndiceItemC.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(IndiceItemC)

                        ImageComboTipiCopertura.Enabled = False

                        ImageComboContratti.Enabled = False
                    End If


                    ' This query runs even after a failure at the previous step, and it then uses
                    ' the restored initial contract SID.
                    StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    StringaSQL += " from ContrattiTipiPriorità"
                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    ' Every priority except the system one is listed by description, after the
                    ' system entry added above.
                    StringaSQL += "   and SIDPriorità <> '" & GUID_SISTEMA.ToString & "'"
                    StringaSQL += " order by DescrizionePriorità"
                    ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
                    Try
                        LetturaSQL = ComandoSQL.ExecuteReader
                    Catch Err As Exception
                        wExceptionO = True
                        wMsg = Err.Message
                    End Try

                    ' wExceptionO is never set back to False, so once any query has failed, this
                    ' check and every later one take their Else branch and repeat the fallback.
                    If wExceptionO = False Then
                        With LetturaSQL
                            If .HasRows Then
                                Do While .Read
                                    SIDPriorità_CurVal = .GetGuid(0)
                                    DescrizionePriorità = Trim(.GetString(1))
                                    IndiceItemC = New ImageControlItem
                                    IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                                    IndiceItemC.Text = DescrizionePriorità
                                    IndiceItemC.Tag = SIDPriorità_CurVal
                                    ImageComboTipiPriorità.AddItem(IndiceItemC)
                                Loop
                            End If
                            .Close()
                        End With
                    Else
                        SIDContratto = SIDContrattoIniziale
                        SIDPriorità = SIDPrioritàIniziale
                        SIDCopertura = SIDCoperturaIniziale

                        FinestraInCaricamento = True

                        For IndiceComboContratti = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items(IndiceComboContratti).Tag.ToString = SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = IndiceComboContratti
                            End If
                        Next

                        FinestraInCaricamento = False

                        ImageComboTipiPriorità.Clear()

                        IndiceItemC = New ImageControlItem
                        IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        IndiceItemC.Text = My.Resources.ACCESSO_NEGATO
                        IndiceItemC.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(IndiceItemC)

                        ImageComboTipiPriorità.Enabled = False
                        MinutiResponse = 0
                        MinutiFix = 0

                        ImageComboTipiCopertura.Clear()

                        IndiceItemC = New ImageControlItem
                        IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        IndiceItemC.Text = My.Resources.ACCESSO_NEGATO
                        IndiceItemC.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(IndiceItemC)

                        ImageComboTipiCopertura.Enabled = False
                        ImageComboContratti.Enabled = False
                    End If

                    'SYSTEM STATE
                    If wExceptionO = False Then
                        ' The labels show the minutes read from the system priority row, or zero
                        ' after a fallback.
                        LabelMinutiResponse1.Text = MinutiResponse
                        LabelMinutiFix1.Text = MinutiFix

                        ' The system coverage is read first in the same way, so it heads the
                        ' coverage combo.
                        StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                        StringaSQL += " from ContrattiTipiCopertura"
                        StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                        StringaSQL += "   and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"
                        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
                        Try
                            LetturaSQL = ComandoSQL.ExecuteReader
                        Catch Err As Exception
                            wExceptionO = True
                            wMsg = Err.Message
                        End Try

                        If wExceptionO = False Then
                            With LetturaSQL
                                ' The chart is only redrawn here, when the contract has a system
                                ' coverage; otherwise it keeps its previous content.
                                If .HasRows Then
                                    .Read()
                                    SIDCopertura = .GetGuid(0)
                                    DescrizioneCopertura = Trim(.GetString(1))
                                    IndiceItemC = New ImageControlItem
                                    IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                    IndiceItemC.Text = DescrizioneCopertura
                                    IndiceItemC.Tag = SIDCopertura
                                    ImageComboTipiCopertura.AddItem(IndiceItemC)
                                    ' DisegnaGrafico opens its own connection, so it can run its
                                    ' query while this reader is still open on ConnessioneSQL.
                                    DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
                                End If
                                .Close()
                            End With
                        Else
                            ' Same fallback as the priority step: initial SIDs restored, forbidden
                            ' items added, combos disabled.
                            SIDContratto = SIDContrattoIniziale
                            SIDPriorità = SIDPrioritàIniziale
                            SIDCopertura = SIDCoperturaIniziale


                            FinestraInCaricamento = True

                            For IndiceComboContratti = 0 To ImageComboContratti.Items.Count - 1
                                If ImageComboContratti.Items(IndiceComboContratti).Tag.ToString = SIDContratto.ToString Then
                                    ImageComboContratti.SelectedIndex = IndiceComboContratti
                                End If
                            Next

                            FinestraInCaricamento = False

                            ImageComboTipiPriorità.Clear()
                            IndiceItemC = New ImageControlItem
                            IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                            IndiceItemC.Text = My.Resources.ACCESSO_NEGATO
                            IndiceItemC.Tag = SIDPriorità
                            ImageComboTipiPriorità.AddItem(IndiceItemC)
                            ImageComboTipiPriorità.Enabled = False
                            MinutiResponse = 0
                            MinutiFix = 0

                            ImageComboTipiCopertura.Clear()

                            IndiceItemC = New ImageControlItem
                            IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                            IndiceItemC.Text = My.Resources.ACCESSO_NEGATO
                            IndiceItemC.Tag = SIDCopertura
                            ImageComboTipiCopertura.AddItem(IndiceItemC)
                            ImageComboTipiCopertura.Enabled = False
                            ImageComboContratti.Enabled = False
                        End If


                        ' The remaining coverages follow in description order. SIDCopertura itself
                        ' is not changed by this loop, so it still names the system coverage.
                        StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                        StringaSQL += " from ContrattiTipiCopertura"
                        StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                        StringaSQL += "   and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
                        StringaSQL += " order by DescrizioneCopertura"
                        ComandoSQL = New SqlCommand(StringaSQL, ConnessioneSQL)
                        Try
                            LetturaSQL = ComandoSQL.ExecuteReader
                        Catch Err As Exception
                            wExceptionO = True
                            wMsg = Err.Message
                        End Try

                        ' Because the flag is never reset, this branch runs only if none of the
                        ' earlier queries has failed.
                        If wExceptionO = False Then
                            With LetturaSQL
                                If .HasRows Then
                                    Do While .Read
                                        SIDCopertura_CurVal = .GetGuid(0)
                                        DescrizioneCopertura = Trim(.GetString(1))
                                        IndiceItemC = New ImageControlItem
                                        IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                        IndiceItemC.Text = DescrizioneCopertura
                                        IndiceItemC.Tag = SIDCopertura_CurVal
                                        ImageComboTipiCopertura.AddItem(IndiceItemC)
                                    Loop
                                End If
                                .Close()
                            End With
                        Else
                            ' After a failure here the coverage items already added are cleared,
                            ' and the forbidden item becomes the only one in the combo.
                            SIDContratto = SIDContrattoIniziale
                            SIDPriorità = SIDPrioritàIniziale
                            SIDCopertura = SIDCoperturaIniziale


                            FinestraInCaricamento = True

                            For IndiceComboContratti = 0 To ImageComboContratti.Items.Count - 1
                                If ImageComboContratti.Items(IndiceComboContratti).Tag.ToString = SIDContratto.ToString Then
                                    ImageComboContratti.SelectedIndex = IndiceComboContratti
                                End If
                            Next

                            FinestraInCaricamento = False

                            ImageComboTipiPriorità.Clear()
                            IndiceItemC = New ImageControlItem
                            IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                            IndiceItemC.Text = My.Resources.ACCESSO_NEGATO
                            IndiceItemC.Tag = SIDPriorità
                            ImageComboTipiPriorità.AddItem(IndiceItemC)
                            ImageComboTipiPriorità.Enabled = False
                            MinutiResponse = 0
                            MinutiFix = 0

                            ImageComboTipiCopertura.Clear()
                            IndiceItemC = New ImageControlItem
                            IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                            IndiceItemC.Text = My.Resources.ACCESSO_NEGATO
                            IndiceItemC.Tag = SIDCopertura
                            ImageComboTipiCopertura.AddItem(IndiceItemC)
                            ImageComboTipiCopertura.Enabled = False
                            ImageComboContratti.Enabled = False
                        End If


                    End If

                End If

                'SYSTEM STATE
                ConnessioneSQL.Close()

            Else
                ' The error message is shown only when the connection cannot be opened; failed
                ' queries switch silently to access-denied mode.
                MsgBox(wMsg, MsgBoxStyle.Critical)
                SIDContratto = SIDContrattoIniziale
                SIDPriorità = SIDPrioritàIniziale
                SIDCopertura = SIDCoperturaIniziale
                LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                LabelTipoContratto.ForeColor = Color.Red

                FinestraInCaricamento = True

                ' The contract combo keeps its list here, and the initial contract is selected
                ' again under the flag so the handler does not run again.
                For IndiceComboContratti = 0 To ImageComboContratti.Items.Count - 1
                    If ImageComboContratti.Items(IndiceComboContratti).Tag.ToString = SIDContratto.ToString Then
                        ImageComboContratti.SelectedIndex = IndiceComboContratti
                    End If
                Next

                FinestraInCaricamento = False

                ' No Clear is needed here, since both dependent combos were emptied at the start
                ' of the handler.
                IndiceItemC = New ImageControlItem
                IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                IndiceItemC.Text = My.Resources.ACCESSO_NEGATO
                IndiceItemC.Tag = SIDPriorità
                ImageComboTipiPriorità.AddItem(IndiceItemC)
                ImageComboTipiPriorità.Enabled = False
                MinutiResponse = 0
                MinutiFix = 0

                IndiceItemC = New ImageControlItem
                IndiceItemC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                IndiceItemC.Text = My.Resources.ACCESSO_NEGATO
                IndiceItemC.Tag = SIDCopertura
                ImageComboTipiCopertura.AddItem(IndiceItemC)
                ImageComboTipiCopertura.Enabled = False
                ImageComboContratti.Enabled = False
            End If

            ' After any path, the first item of each combo is selected: the system entry or the
            ' first by description when loading succeeded, or the access-denied item after a
            ' failure.
            ImageComboTipiPriorità.SelectedIndex = 0
            ImageComboTipiCopertura.SelectedIndex = 0

        End If

    End Sub
End Class
