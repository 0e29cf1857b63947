' Loads a chosen contract from SQL Server, fills a status label, refills the priority and coverage
' image combos and draws a weekly coverage chart as magenta bars on a copy of a hidden template
' image. The contract combo's handler calls DisegnaGrafico for the system coverage, and
' DisegnaGrafico calls DisegnaRettangolo once for each stored period. Class fields hold the state
' that these methods share: the chosen ids (SIDContratto, SIDPriorità, SIDCopertura), their
' initial values used as a fallback, the StringaSQL buffer and the FinestraInCaricamento flag.
' That flag must be True whenever code changes the contract combo's selection, so that the handler
' does not run again. A failed connection or query puts the initial ids back and replaces the
' combos with disabled access-denied entries.
Imports System.Data.SqlClient

Partial Public Class CreaHardwareMultiplo300
    Inherits System.Windows.Forms.UserControl

    'Dati uscita contratto

    'Dati uscita Priorita

    'Dati uscita Copertura

    'Disegna il grafico
    Private Sub DisegnaGrafico(ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)

        ' Reads every stored period of one coverage and paints each one as a bar on a fresh copy
        ' of PictureBoxGraficoNascosto's image. It uses its own connection, opened here and closed
        ' at the end, separate from any connection the caller has open. If the connection cannot
        ' be opened, the method returns and leaves the chart as it was.
        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Comando As SqlCommand
        Dim Cursore As SqlDataReader

        ' Both flags start False and only the matching Catch sets them True, so True means that
        ' the open or the query failed.
        Dim AperturaConnessione As Boolean
        Dim AperturaCursore As Boolean
        Dim GiornoDellaSettimana As Byte
        Dim OraInizio As Date
        Dim OraFine As Date


        'Inizio del codice effettivo 
        Try
            ' A failed open is only recorded in the flag, so nothing is drawn and no exception
            ' reaches the caller.
            Connessione.Open()
        Catch EccezioneSQL As Exception
            'Errore di apertura
            AperturaConnessione = True
            Dim ErroreConnessione As String = EccezioneSQL.Message
        End Try

        If AperturaConnessione = False Then
            Dim YMinuti As Long
            Dim StepMinuti As Double
            Dim PuntoPartenzaXOra As Integer
            Dim PuntoPartenzaYOra As Integer
            Dim PuntoPartenzaXLinea As Integer
            Dim OraGrafico As Single
            Dim MinutoGrafico As Single


            ' Chart geometry in pixels: day columns start at x 43 and are 22 apart, each bar is 11
            ' wide, and the day runs down from row 15 (00:00) to row 83 (24:00).
            YMinuti = 15
            PuntoPartenzaXOra = 43
            PuntoPartenzaYOra = 22
            PuntoPartenzaXLinea = 11
            ' Pixels per minute: (83 - 15) / 1440 ≈ 0.0472, so the 1440 minutes of a day fill the
            ' 68 rows between the two ends.
            StepMinuti = (83 - YMinuti) / 1440

            ' Rows come sorted by day and then by start time; where bars overlap, a later bar
            ' paints over an earlier one.
            StringaSQL = "Select GiornoDellaSettimana, OraInizio, OraFine"
            StringaSQL &= " from ContrattiTipiCoperturaPeriodi"
            ' Each id goes into the statement as quoted Guid.ToString text; every query in this
            ' file builds its filter the same way.
            StringaSQL &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            StringaSQL &= "   and SIDContratto = '" & Contratto.ToString & "'"
            StringaSQL &= "   and SIDCopertura = '" & Copertura.ToString & "'"
            StringaSQL &= " order by GiornoDellaSettimana, OraInizio"

            Comando = New SqlCommand(StringaSQL, Connessione)
            Try
                Cursore = Comando.ExecuteReader
            Catch Eccezione As Exception
                AperturaCursore = True
                Dim Errore As String = Eccezione.Message
            End Try

            If AperturaCursore = False Then
                ' The chart is rebuilt from a clone of the hidden template each time, so bars from
                ' the previous coverage disappear and the template image itself is not drawn on.
                ' The old image is disposed only after the new one is in place.
                Dim ImmaginePrecedente As System.Drawing.Image = PictureBoxGrafico.Image
                PictureBoxGrafico.Image = PictureBoxGraficoNascosto.Image.Clone
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()

                With Cursore
                    If .HasRows Then
                        Do While .Read
                            ' GetByte needs column 0 to be a tinyint; day 1 maps to the leftmost
                            ' chart column.
                            GiornoDellaSettimana = .GetByte(0)
                            OraInizio = .GetDateTime(1)
                            OraFine = .GetDateTime(2)
                            ' Times become minutes since midnight, ignoring seconds and the date
                            ' part; for example, 08:30 gives 510.
                            OraGrafico = OraInizio.Hour * 60 + OraInizio.Minute
                            MinutoGrafico = OraFine.Hour * 60 + OraFine.Minute


                            ' An end of 00:00 counts as the end of the day (minute 1440) whenever
                            ' the stored end value differs from the start, on the same date or a
                            ' later one. For example, 22:00 to 00:00 gives a bar from 22:00 down
                            ' to row 83.
                            If OraFine <> OraInizio And MinutoGrafico = 0 Then
                                MinutoGrafico = 24 * 60
                            End If

                            ' Minutes become chart rows: 08:30 gives 510 × 0.0472 + 15 ≈ 39.08,
                            ' and 18:00 gives 1080 × 0.0472 + 15 = 66. The Single values are
                            ' rounded to whole pixels when they are stored in the Long coordinates
                            ' below.
                            OraGrafico = (OraGrafico * StepMinuti) + YMinuti
                            MinutoGrafico = (MinutoGrafico * StepMinuti) + YMinuti

                            Dim XRect1 As Long
                            Dim YRect1 As Long
                            Dim XRect2 As Long
                            Dim YRect2 As Long

                            ' Each day shifts the bar right by 22 pixels. Because XRect2 is XRect1
                            ' + 11, day 1 spans x 43 to 54, day 3 spans 87 to 98 and day 7 spans
                            ' 175 to 186.
                            XRect1 = PuntoPartenzaXOra + ((GiornoDellaSettimana - 1) * PuntoPartenzaYOra)
                            YRect1 = OraGrafico
                            XRect2 = PuntoPartenzaXOra + ((GiornoDellaSettimana - 1) * PuntoPartenzaYOra) + PuntoPartenzaXLinea
                            YRect2 = MinutoGrafico

                            ' Draws directly onto the bitmap that PictureBoxGrafico now holds: a
                            ' magenta fill inside a one-pixel black border.
                            DisegnaRettangolo(PictureBoxGrafico.Image, XRect1, YRect1, XRect2, YRect2, System.Drawing.Color.Magenta, System.Drawing.Color.Black)
                        Loop
                    End If
                    ' The reader is closed whether or not it had rows; with no rows, the chart
                    ' stays as the blank template.
                    .Close()
                End With
            Else
                ' If the periods cannot be read, the coverage combo is locked and the chart shows
                ' the forbidden template instead of bars.
                ImageComboTipiCopertura.Enabled = False
                PictureBoxGrafico.Image = PictureBoxGraficoNascostoVietato.Image.Clone
            End If

            Connessione.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fills the inclusive rectangle between the two corners pixel by pixel, with the corners in
    ''' either order. The four branches only choose the loop bounds, so iteration always runs from
    ''' the smaller to the larger x and y. Pixels on x1, x2, y1 or y2 get ColoreEsterno and the rest
    ''' get ColoreInterno, which gives a one-pixel border. For example, (43,39)-(54,66) is 12 × 28
    ''' pixels with a 10 × 26 interior; when x1 = x2 or y1 = y2, every pixel is border.
    ''' Bitmap.SetPixel throws ArgumentOutOfRangeException outside the image, so the corners must
    ''' lie inside it.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As System.Drawing.Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByRef ColoreInterno As System.Drawing.Color, ByRef ColoreEsterno As System.Drawing.Color)
        Dim XRect As Long
        Dim YRect As Long

        ' Case y1 ≥ y2: rows run from y2 up to y1.
        If y1 >= y2 Then
            For YRect = y2 To y1
                ' The border test checks x before y, but both tests set the same colour, so the
                ' order does not change the result.
                If x1 >= x2 Then
                    For XRect = x2 To x1
                        If XRect = x1 Or XRect = x2 Then
                            SupportoGrafico.SetPixel(XRect, YRect, ColoreEsterno)
                        ElseIf YRect = y1 Or YRect = y2 Then
                            SupportoGrafico.SetPixel(XRect, YRect, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(XRect, YRect, ColoreInterno)
                        End If
                    Next
                Else
                    For XRect = x1 To x2
                        If XRect = x1 Or XRect = x2 Then
                            SupportoGrafico.SetPixel(XRect, YRect, ColoreEsterno)
                        ElseIf YRect = y1 Or YRect = y2 Then
                            SupportoGrafico.SetPixel(XRect, YRect, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(XRect, YRect, ColoreInterno)
                        End If
                    Next
                End If
            Next
        Else
            ' Same per-pixel logic for the case y1 < y2, with rows running from y1 to y2.
            For YRect = y1 To y2
                If x1 >= x2 Then
                    For XRect = x2 To x1
                        If XRect = x1 Or XRect = x2 Then
                            SupportoGrafico.SetPixel(XRect, YRect, ColoreEsterno)
                        ElseIf YRect = y1 Or YRect = y2 Then
                            SupportoGrafico.SetPixel(XRect, YRect, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(XRect, YRect, ColoreInterno)
                        End If
                    Next
                Else
                    For XRect = x1 To x2
                        If XRect = x1 Or XRect = x2 Then
                            SupportoGrafico.SetPixel(XRect, YRect, ColoreEsterno)
                        ElseIf YRect = y1 Or YRect = y2 Then
                            SupportoGrafico.SetPixel(XRect, YRect, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(XRect, YRect, ColoreInterno)
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Acts only when FinestraInCaricamento is False; every code path here that sets this combo's
    ''' SelectedIndex sets the flag to True first. It stores the chosen contract, shows the
    ''' contract's type and state in LabelTipoContratto, then fills the priority and coverage combos
    ''' in a fixed order: the system entry (id GUID_SISTEMA) first, then the others sorted by
    ''' description. One connection serves all five queries.
    ''' </summary>
    Private Sub ImageComboContratti_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboContratti.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            ' The item Tag holds the contract id; it is read before any query so that the queries
            ' below use the new selection.
            SIDContratto = ImageComboContratti.SelectedItem.Tag
            ' Both dependent combos are emptied and re-enabled, because an earlier failure may
            ' have left them disabled with an access-denied entry.
            ImageComboTipiPriorità.Clear()
            ImageComboTipiCopertura.Clear()
            ImageComboTipiPriorità.Enabled = True
            ImageComboTipiCopertura.Enabled = True

            '--- Apre la connessione
            Dim Connessione As New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Dim Comando As SqlClient.SqlCommand
            Dim Cursore As SqlClient.SqlDataReader

            ' As in DisegnaGrafico, these flags become True only when the open or a query throws.
            ' AperturaCursore is never set back to False, so after one query fails, every later
            ' check in this handler takes its failure branch.
            Dim AperturaConnessione As Boolean
            Dim AperturaCursore As Boolean
            Dim Indice As Integer
            Dim Immagine As ImageControls.ImageControlItem

            ' Ids of the non-system rows; they only tag combo items and leave the SIDPriorità and
            ' SIDCopertura fields unchanged.
            Dim SIDPrioritàUtente As Guid
            Dim SIDCoperturaUtente As Guid

            'Inizio del codice effettivo 
            Try
                Connessione.Open()
            Catch EccezioneSQL As Exception
                'Errore di apertura
                AperturaConnessione = True
                Dim ErroreConnessione As String = EccezioneSQL.Message
            End Try

            If AperturaConnessione = False Then
                '--- Seleziona alcuni campi di un contratto in particolare
                StringaSQL = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                ' Reads one contract by organization and contract id; only the first row is used.
                StringaSQL += " from Contratti"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"

                Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                Try
                    Cursore = Comando.ExecuteReader
                Catch Eccezione As Exception
                    AperturaCursore = True
                    Dim Errore As String = Eccezione.Message
                End Try

                If AperturaCursore = False Then

                    With Cursore
                        ' With no matching row, the contract fields and LabelTipoContratto keep
                        ' their previous values.
                        If .HasRows Then
                            '--- Ciclo di lettura delle informazioni
                            .Read()
                            ' The getters need a tinyint, a datetime and two int columns; a NULL
                            ' in any of them makes its getter throw.
                            TipoContratto = .GetByte(0)
                            DataScadenzaContratto = .GetDateTime(1)
                            NumeroTicketUsati = .GetInt32(2)
                            NumeroTicketMax = .GetInt32(3)
                            ' TipoContratto picks the label text: 0 means no expiry, and values
                            ' other than 0, 1 and 2 leave the label as it was.
                            If TipoContratto = 0 Then
                                LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                                LabelTipoContratto.ForeColor = System.Drawing.Color.Black
                            End If

                            If TipoContratto = 1 Then
                                ' Only the date part is compared, so a contract that expires today
                                ' still shows as active until the date changes.
                                If DataScadenzaContratto.Date < Date.Today Then
                                    LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(DataScadenzaContratto, FormatoDataLunga_internal)
                                    LabelTipoContratto.ForeColor = System.Drawing.Color.Red
                                Else
                                    LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(DataScadenzaContratto, FormatoDataLunga_internal)
                                    LabelTipoContratto.ForeColor = System.Drawing.Color.Black
                                End If
                            End If

                            If TipoContratto = 2 Then
                                ' A consumption contract is exhausted when used tickets reach the
                                ' maximum: 10 of 10 shows in red, while 9 of 10 shows the
                                ' used-of-max text in black.
                                If NumeroTicketUsati >= NumeroTicketMax Then
                                    LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                                    LabelTipoContratto.ForeColor = System.Drawing.Color.Red
                                Else
                                    LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & NumeroTicketUsati & " " & My.Resources.ticket_su & " " & NumeroTicketMax
                                    LabelTipoContratto.ForeColor = System.Drawing.Color.Black
                                End If
                            End If
                        End If
                        .Close()
                    End With

                Else
                    ' When the contract query fails, the initial ids come back and all three
                    ' combos are rebuilt with a single disabled access-denied entry, tagged with
                    ' those ids.
                    SIDContratto = SIDContrattoIniziale
                    SIDPriorità = SIDPrioritàIniziale
                    SIDCopertura = SIDCoperturaIniziale

                    LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                    LabelTipoContratto.ForeColor = System.Drawing.Color.Red

                    '--- contratto
                    FinestraInCaricamento = True
                    ImageComboContratti.Clear()
                    Immagine = New ImageControls.ImageControlItem
                    Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    Immagine.Text = My.Resources.ACCESSO_NEGATO
                    Immagine.Tag = SIDContratto
                    ImageComboContratti.AddItem(Immagine)
                    ImageComboContratti.SelectedIndex = 0
                    FinestraInCaricamento = False
                    ImageComboContratti.Enabled = False

                    '--- Priorita
                    ImageComboTipiPriorità.Clear()
                    Immagine = New ImageControls.ImageControlItem
                    Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    Immagine.Text = My.Resources.ACCESSO_NEGATO
                    Immagine.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(Immagine)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    ImageComboTipiPriorità.Enabled = False

                    '--- Copertura
                    ImageComboTipiCopertura.Clear()
                    Immagine = New ImageControls.ImageControlItem
                    Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    Immagine.Text = My.Resources.ACCESSO_NEGATO
                    Immagine.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(Immagine)
                    ImageComboTipiCopertura.SelectedIndex = 0
                    ImageComboTipiCopertura.Enabled = False
                End If

                ' The rest runs only if the contract was read. The system priority is looked up
                ' first so that, when present, it becomes item 0.
                If AperturaCursore = False Then


                    '--- Cerca se lascio l immagine L1 onsite o se la devo sostituire con una vietata o assente
                    StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    StringaSQL += " from ContrattiTipiPriorità"
                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    StringaSQL += "   and SIDPriorità = '" & GUID_SISTEMA.ToString & "'"

                    Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                    Try
                        Cursore = Comando.ExecuteReader
                    Catch Eccezione As Exception
                        AperturaCursore = True
                        Dim Errore As String = Eccezione.Message
                    End Try

                    If AperturaCursore = False Then

                        With Cursore
                            If .HasRows Then
                                '--- Ciclo di lettura delle informazioni
                                .Read()
                                ' Only this system row updates SIDPriorità and the response and
                                ' fix minutes. With no system row, those fields keep their earlier
                                ' values, and the labels then show those values.
                                SIDPriorità = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))
                                ' GetInt16 needs both minute columns to be smallint.
                                MinutiResponse = .GetInt16(2)
                                MinutiFix = .GetInt16(3)

                                '--- Aggiunge in memoria l'immagine
                                Immagine = New ImageControls.ImageControlItem
                                Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA)
                                Immagine.Text = DescrizionePriorità
                                Immagine.Tag = SIDPriorità
                                ImageComboTipiPriorità.AddItem(Immagine)
                            End If
                            .Close()
                        End With
                    Else
                        ' Failure branch, repeated for the next three queries: restore the initial
                        ' ids, reselect the initial contract by comparing tag text, put disabled
                        ' access-denied entries in the other two combos, zero the minutes and lock
                        ' the contract combo.
                        SIDContratto = SIDContrattoIniziale
                        SIDPriorità = SIDPrioritàIniziale
                        SIDCopertura = SIDCoperturaIniziale

                        FinestraInCaricamento = True
                        ' Every item is checked and the last match wins; if no tag matches, the
                        ' selection stays as it is.
                        For Indice = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items.Item(Indice).Tag.ToString = SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = Indice
                            End If
                        Next
                        FinestraInCaricamento = False

                        ImageComboTipiPriorità.Clear()
                        Immagine = New ImageControls.ImageControlItem
                        Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        Immagine.Text = My.Resources.ACCESSO_NEGATO
                        Immagine.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(Immagine)
                        ImageComboTipiPriorità.Enabled = False
                        MinutiResponse = 0
                        MinutiFix = 0

                        ImageComboTipiCopertura.Clear()
                        Immagine = New ImageControls.ImageControlItem
                        Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        Immagine.Text = My.Resources.ACCESSO_NEGATO
                        Immagine.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(Immagine)
                        ImageComboTipiCopertura.Enabled = False

                        'Per evitare che ancora mi possa cambiare il contratto
                        ImageComboContratti.Enabled = False
                    End If


                    '--- Cerca le priorita di quel contratto
                    StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    ' Runs whatever the outcome of the previous query. If that one failed,
                    ' AperturaCursore is still True, so the check below sends control to the
                    ' failure branch again.
                    StringaSQL += " from ContrattiTipiPriorità"
                    StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    StringaSQL += "   and SIDPriorità <> '" & GUID_SISTEMA.ToString & "'"
                    StringaSQL += " order by DescrizionePriorità"

                    Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                    Try
                        Cursore = Comando.ExecuteReader
                    Catch Eccezione As Exception
                        AperturaCursore = True
                        Dim Errore As String = Eccezione.Message
                    End Try

                    If AperturaCursore = False Then

                        With Cursore
                            If .HasRows Then
                                '--- Ciclo di lettura delle informazioni
                                Do While .Read
                                    ' Non-system priorities are appended after the system entry,
                                    ' in description order.
                                    SIDPrioritàUtente = .GetGuid(0)
                                    DescrizionePriorità = Trim(.GetString(1))

                                    '--- Aggiunge in memoria l'immagine
                                    Immagine = New ImageControls.ImageControlItem
                                    Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA)
                                    Immagine.Text = DescrizionePriorità
                                    Immagine.Tag = SIDPrioritàUtente
                                    ImageComboTipiPriorità.AddItem(Immagine)
                                Loop
                            End If
                            .Close()
                        End With

                    Else
                        SIDContratto = SIDContrattoIniziale
                        SIDPriorità = SIDPrioritàIniziale
                        SIDCopertura = SIDCoperturaIniziale

                        FinestraInCaricamento = True
                        For Indice = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items.Item(Indice).Tag.ToString = SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = Indice
                            End If
                        Next
                        FinestraInCaricamento = False

                        ImageComboTipiPriorità.Clear()
                        Immagine = New ImageControls.ImageControlItem
                        Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        Immagine.Text = My.Resources.ACCESSO_NEGATO
                        Immagine.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(Immagine)
                        ImageComboTipiPriorità.Enabled = False
                        MinutiResponse = 0
                        MinutiFix = 0

                        ImageComboTipiCopertura.Clear()
                        Immagine = New ImageControls.ImageControlItem
                        Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        Immagine.Text = My.Resources.ACCESSO_NEGATO
                        Immagine.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(Immagine)
                        ImageComboTipiCopertura.Enabled = False

                        'Per evitare che ancora mi possa cambiare il contratto
                        ImageComboContratti.Enabled = False
                    End If

                    ' The minute labels are set only while no query has failed. The values come
                    ' from the system priority or, when that row was absent, from earlier values.
                    If AperturaCursore = False Then
                        LabelMinutiResponse1.Text = MinutiResponse
                        LabelMinutiFix1.Text = MinutiFix

                        '--- Cerca se lascio l immagine L1 onsite o se la devo sostituire con una vietata o assente
                        StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                        ' As with priorities, the system coverage is fetched first so that it
                        ' lands at index 0.
                        StringaSQL += " from ContrattiTipiCopertura"
                        StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                        StringaSQL += "   and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"

                        Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                        Try
                            Cursore = Comando.ExecuteReader
                        Catch Eccezione As Exception
                            AperturaCursore = True
                            Dim Errore As String = Eccezione.Message
                        End Try

                        If AperturaCursore = False Then

                            With Cursore
                                If .HasRows Then
                                    '--- Ciclo di lettura delle informazioni
                                    .Read()
                                    ' Finding the system coverage sets SIDCopertura, which is then
                                    ' passed to the chart.
                                    SIDCopertura = .GetGuid(0)
                                    DescrizioneCopertura = Trim(.GetString(1))

                                    '--- Aggiunge in memoria l'immagine
                                    Immagine = New ImageControls.ImageControlItem
                                    Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA)
                                    Immagine.Text = DescrizioneCopertura
                                    Immagine.Tag = SIDCopertura
                                    ' The chart is redrawn only here, for the system coverage; a
                                    ' contract with no system coverage row leaves the previous
                                    ' bars on screen. DisegnaGrafico opens its own connection, so
                                    ' it can run while this reader is still open.
                                    ImageComboTipiCopertura.AddItem(Immagine)

                                    '--- Disegna il grafico di copertura!!!
                                    DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
                                End If
                                .Close()
                            End With

                        Else
                            ' Failure of the system coverage query: same restore as for the
                            ' priority failures, and the chart is left as it was.
                            SIDContratto = SIDContrattoIniziale
                            SIDPriorità = SIDPrioritàIniziale
                            SIDCopertura = SIDCoperturaIniziale

                            FinestraInCaricamento = True
                            For Indice = 0 To ImageComboContratti.Items.Count - 1
                                If ImageComboContratti.Items.Item(Indice).Tag.ToString = SIDContratto.ToString Then
                                    ImageComboContratti.SelectedIndex = Indice
                                End If
                            Next
                            FinestraInCaricamento = False

                            ImageComboTipiPriorità.Clear()
                            Immagine = New ImageControls.ImageControlItem
                            Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                            Immagine.Text = My.Resources.ACCESSO_NEGATO
                            Immagine.Tag = SIDPriorità
                            ImageComboTipiPriorità.AddItem(Immagine)
                            ImageComboTipiPriorità.Enabled = False
                            MinutiResponse = 0
                            MinutiFix = 0

                            ImageComboTipiCopertura.Clear()
                            Immagine = New ImageControls.ImageControlItem
                            Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                            Immagine.Text = My.Resources.ACCESSO_NEGATO
                            Immagine.Tag = SIDCopertura
                            ImageComboTipiCopertura.AddItem(Immagine)
                            ImageComboTipiCopertura.Enabled = False

                            'Per evitare che ancora mi possa cambiare il contratto
                            ImageComboContratti.Enabled = False
                        End If


                        '--- Cerca la copertura di quel contratto
                        StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                        ' Other coverages follow the system entry, sorted by description. This
                        ' query also runs after a failed system lookup, and then control goes to
                        ' the failure branch.
                        StringaSQL += " from ContrattiTipiCopertura"
                        StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                        StringaSQL += "   and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
                        StringaSQL += " order by DescrizioneCopertura"

                        Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                        Try
                            Cursore = Comando.ExecuteReader
                        Catch Eccezione As Exception
                            AperturaCursore = True
                            Dim Errore As String = Eccezione.Message
                        End Try

                        If AperturaCursore = False Then

                            With Cursore
                                If .HasRows Then
                                    '--- Ciclo di lettura delle informazioni
                                    Do While .Read
                                        ' These ids only tag the items; they do not change
                                        ' SIDCopertura or the chart.
                                        SIDCoperturaUtente = .GetGuid(0)
                                        DescrizioneCopertura = Trim(.GetString(1))

                                        '--- Aggiunge in memoria l'immagine
                                        Immagine = New ImageControls.ImageControlItem
                                        Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA)
                                        Immagine.Text = DescrizioneCopertura
                                        Immagine.Tag = SIDCoperturaUtente
                                        ImageComboTipiCopertura.AddItem(Immagine)
                                    Loop
                                End If
                                .Close()
                            End With

                        Else
                            ' Failure of the coverage list: the chart may already show the system
                            ' coverage drawn just above.
                            SIDContratto = SIDContrattoIniziale
                            SIDPriorità = SIDPrioritàIniziale
                            SIDCopertura = SIDCoperturaIniziale

                            FinestraInCaricamento = True
                            For Indice = 0 To ImageComboContratti.Items.Count - 1
                                If ImageComboContratti.Items.Item(Indice).Tag.ToString = SIDContratto.ToString Then
                                    ImageComboContratti.SelectedIndex = Indice
                                End If
                            Next
                            FinestraInCaricamento = False

                            ImageComboTipiPriorità.Clear()
                            Immagine = New ImageControls.ImageControlItem
                            Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                            Immagine.Text = My.Resources.ACCESSO_NEGATO
                            Immagine.Tag = SIDPriorità
                            ImageComboTipiPriorità.AddItem(Immagine)
                            ImageComboTipiPriorità.Enabled = False
                            MinutiResponse = 0
                            MinutiFix = 0

                            ImageComboTipiCopertura.Clear()
                            Immagine = New ImageControls.ImageControlItem
                            Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                            Immagine.Text = My.Resources.ACCESSO_NEGATO
                            Immagine.Tag = SIDCopertura
                            ImageComboTipiCopertura.AddItem(Immagine)
                            ImageComboTipiCopertura.Enabled = False

                            'Per evitare che ancora mi possa cambiare il contratto
                            ImageComboContratti.Enabled = False
                        End If
                    End If
                End If

                ' The shared connection is closed once all queries have run.
                Connessione.Close()
            Else
                ' Connection failure: same restore as for the query failures, except that the
                ' priority and coverage combos need no Clear because they were emptied at the
                ' start of the handler.
                SIDContratto = SIDContrattoIniziale
                SIDPriorità = SIDPrioritàIniziale
                SIDCopertura = SIDCoperturaIniziale

                LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                LabelTipoContratto.ForeColor = System.Drawing.Color.Red

                FinestraInCaricamento = True
                For Indice = 0 To ImageComboContratti.Items.Count - 1
                    If ImageComboContratti.Items.Item(Indice).Tag.ToString = SIDContratto.ToString Then
                        ImageComboContratti.SelectedIndex = Indice
                    End If
                Next
                FinestraInCaricamento = False

                Immagine = New ImageControls.ImageControlItem
                Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                Immagine.Text = My.Resources.ACCESSO_NEGATO
                Immagine.Tag = SIDPriorità
                ImageComboTipiPriorità.AddItem(Immagine)
                ImageComboTipiPriorità.Enabled = False
                MinutiResponse = 0
                MinutiFix = 0

                Immagine = New ImageControls.ImageControlItem
                Immagine.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                Immagine.Text = My.Resources.ACCESSO_NEGATO
                Immagine.Tag = SIDCopertura
                ImageComboTipiCopertura.AddItem(Immagine)
                ImageComboTipiCopertura.Enabled = False

                'Per evitare che ancora mi possa cambiare il contratto
                ImageComboContratti.Enabled = False
            End If
            ' Runs on every path: index 0 is the system entry if one exists, otherwise the first
            ' sorted entry, or the access-denied entry after a failure.
            ImageComboTipiPriorità.SelectedIndex = 0
            ImageComboTipiCopertura.SelectedIndex = 0
        End If
    End Sub

End Class
