' Loads a selected contract into the control and draws its weekly coverage chart. The contract
' combo's change handler reads the contract row to set the status label. It then fills the
' priority and coverage combos, putting the row whose SID equals GUID_SISTEMA first and the
' remaining rows after it in description order, and passes that default coverage to
' DisegnaGrafico. DisegnaGrafico resets PictureBoxGrafico to a clone of a hidden template image
' and paints one box per stored period through DisegnaRettangolo, a pixel-by-pixel rectangle
' filler. In the handler, a failed open or query resets SIDContratto, SIDPriorità and SIDCopertura
' to GUID_SISTEMA and fills the combos with disabled access-denied entries, while
' FinestraInCaricamento is raised around programmatic contract selections so the handler does not
' run again.
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures

Partial Public Class CreaHardwareMultiplo302
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Redraws the chart for one coverage of one contract on a connection of its own. Period rows
    ''' arrive ordered by day and start time, but each box is painted independently, so the order
    ''' only decides which box ends up on top where two periods overlap.
    ''' </summary>
    Private Sub DisegnaGrafico(ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Copertura As Guid)
        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim ErroreConnessione As Boolean

        ' If Open fails, only ErroreConnessione is set: the whole drawing body is skipped, no
        ' message is shown and the current chart image stays as it was.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Dim MessaggioErrore As String = ex.Message
        End Try

        If ErroreConnessione = False Then
            Dim Comando As SqlCommand
            Dim Lettore As SqlDataReader
            Dim Errore As Boolean

            Dim GiornoDellaSettimana As Byte
            Dim OraInizio As DateTime
            Dim OraFine As DateTime

            ' Vertical scale: row 15 stands for 00:00 and row 83 for 24:00, so RapportoYZeroYMax
            ' is 68 / 1440, about 0.0472 rows per minute. For a period from 08:00 to 18:00 the
            ' rows are 480 × 0.0472 + 15 ≈ 37.67 and 1080 × 0.0472 + 15 = 66.
            Dim Scala As Int64 = 15
            Dim ScalaMax As Int64 = 83
            Dim RapportoYZeroYMax As Double = (ScalaMax - Scala) / 1440

            ' Horizontal layout: day 1 starts at column 43, each following day sits 22 columns
            ' further right, and each box is 11 columns wider than its start. Day 3 gives X1 = 43
            ' + 2 × 22 = 87 and X2 = 98.
            Dim AscissaZero As Integer = 43
            Dim AscissaIncremento As Integer = 22
            Dim AscissaIncremento2 As Integer = 11

            ' Single keeps the fractional row until the value is assigned to the Int64 coordinates
            ' below.
            Dim MinutiZero As Single
            Dim MinutiTempo As Single

            Dim X1 As Int64
            Dim Y1 As Int64
            Dim X2 As Int64
            Dim Y2 As Int64

            ' Fetches every period of the requested coverage, sorted by day and then by start
            ' time. The three SIDs are bound as parameters.
            StringaSQL = "Select GiornoDellaSettimana, OraInizio, OraFine"
            StringaSQL &= " from ContrattiTipiCoperturaPeriodi"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDContratto = @SIDContratto"
            StringaSQL &= "   and SIDCopertura = @SIDCopertura"
            StringaSQL &= " order by GiornoDellaSettimana, OraInizio"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Comando.Parameters.AddWithValue("@SIDContratto", Contratto)
            Comando.Parameters.AddWithValue("@SIDCopertura", Copertura)
            ' A failed query sets Errore and leads to the branch that shows the forbidden image
            ' instead of a chart.
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Dim MessaggioErrore As String = ex.Message
            End Try

            If Errore = False Then
                ' The current image is saved, replaced by a fresh copy of the hidden blank
                ' template and then disposed. Each call therefore starts from an empty grid and
                ' releases the previous bitmap. The template itself stays unchanged because all
                ' drawing goes onto the clone.
                Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
                PictureBoxGrafico.Image = PictureBoxGraficoNascosto.Image.Clone
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()

                With Lettore
                    ' When the coverage has no period rows, the chart is left as the blank
                    ' template.
                    If .HasRows Then
                        While .Read
                            ' The day number is read as a byte and treated as 1-based when
                            ' computing the column offset, so day 1 lands at column 43.
                            GiornoDellaSettimana = .GetByte(0)
                            OraInizio = .GetDateTime(1)
                            OraFine = .GetDateTime(2)

                            ' Only the hour and minute are used, so the date part of the stored
                            ' DateTime values is ignored. For example, 18:30 becomes 1110 minutes.
                            MinutiZero = OraInizio.Hour * 60 + OraInizio.Minute
                            MinutiTempo = OraFine.Hour * 60 + OraFine.Minute
                            ' An end of 00:00 becomes 1440 whenever the full end DateTime differs
                            ' from the start, so the box reaches row 83. An end of 00:00 equal to
                            ' the start stays 0 and maps to row 15.
                            If OraFine <> OraInizio And MinutiTempo = 0 Then MinutiTempo = 1440

                            ' Converts minutes to chart rows. A start of 09:00 gives 540 × 68 /
                            ' 1440 + 15 = 40.5.
                            MinutiZero = (MinutiZero * RapportoYZeroYMax) + Scala
                            MinutiTempo = (MinutiTempo * RapportoYZeroYMax) + Scala

                            ' X2 repeats the X1 offset and adds 11. Because DisegnaRettangolo
                            ' includes both ends, every box spans 12 columns inside its day's
                            ' 22-column slot.
                            X1 = AscissaZero + (GiornoDellaSettimana - 1) * AscissaIncremento
                            ' Assigning the Single rows to Int64 rounds to the nearest whole
                            ' pixel, with halves going to the even neighbour. So 40.5 becomes 40
                            ' and 37.67 becomes 38.
                            Y1 = MinutiZero
                            X2 = AscissaZero + (GiornoDellaSettimana - 1) * AscissaIncremento + AscissaIncremento2
                            Y2 = MinutiTempo

                            ' Paints a magenta box with a black border directly into the bitmap
                            ' that PictureBoxGrafico is showing.
                            DisegnaRettangolo(PictureBoxGrafico.Image, X1, Y1, X2, Y2, Color.Magenta, Color.Black)
                        End While
                    End If
                    ' The reader is closed here, before the connection is closed further down.
                    .Close()
                End With
            Else
                ' On query failure the coverage combo is disabled and the chart area shows a copy
                ' of the forbidden-state template.
                ImageComboTipiCopertura.Enabled = False
                PictureBoxGrafico.Image = PictureBoxGraficoNascostoVietato.Image.Clone
            End If

            Connessione.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fills the closed rectangle between two corners pixel by pixel. Pixels on either boundary
    ''' column or boundary row get ColoreEsterno, and every other pixel gets ColoreInterno. The four
    ''' branches below only pick the loop direction, so the corners may be passed in any order. Both
    ''' end rows and both end columns are included, so corners (43, 38) and (54, 66) cover 12 × 29
    ''' pixels. Coordinates outside the bitmap make SetPixel throw.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, ByVal x1 As Int64, ByVal y1 As Int64, ByVal x2 As Int64, ByVal y2 As Int64, ByRef ColoreInterno As Color, ByRef ColoreEsterno As Color)
        Dim X As Int64
        Dim Y As Int64

        ' When y1 < y2, rows are walked from y1 down to y2. The Else branch handles y1 >= y2, so
        ' equal rows collapse to a one-pixel line drawn entirely in the border colour.
        If y1 < y2 Then
            For Y = y1 To y2
                If x1 < x2 Then
                    For X = x1 To x2
                        ' The border test compares X against the original x1 and x2, so it gives
                        ' the same answer whichever loop direction was chosen.
                        If X = x1 Or X = x2 Then
                            SupportoGrafico.SetPixel(X, Y, ColoreEsterno)
                        Else
                            If Y = y1 Or Y = y2 Then
                                SupportoGrafico.SetPixel(X, Y, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(X, Y, ColoreInterno)
                            End If
                        End If
                    Next

                Else
                    ' Same painting as above, walking columns from x2 when x1 >= x2. With x1 equal
                    ' to x2 this gives a one-column border-coloured line.
                    For X = x2 To x1
                        If X = x1 Or X = x2 Then
                            SupportoGrafico.SetPixel(X, Y, ColoreEsterno)
                        Else
                            If Y = y1 Or Y = y2 Then
                                SupportoGrafico.SetPixel(X, Y, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(X, Y, ColoreInterno)
                            End If
                        End If
                    Next
                End If

            Next
        Else
            ' Walks rows from y2 to y1 because the first corner is on the same row or lower down.
            ' The border and fill tests are the same as in the first branch.
            For Y = y2 To y1
                If x1 < x2 Then
                    For X = x1 To x2
                        If X = x1 Or X = x2 Then
                            SupportoGrafico.SetPixel(X, Y, ColoreEsterno)
                        Else
                            If Y = y1 Or Y = y2 Then
                                SupportoGrafico.SetPixel(X, Y, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(X, Y, ColoreInterno)
                            End If
                        End If
                    Next

                Else
                    For X = x2 To x1
                        If X = x1 Or X = x2 Then
                            SupportoGrafico.SetPixel(X, Y, ColoreEsterno)
                        Else
                            If Y = y1 Or Y = y2 Then
                                SupportoGrafico.SetPixel(X, Y, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(X, Y, ColoreInterno)
                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs when a contract is chosen and rebuilds everything that depends on it: the status label,
    ''' both combos, the response and fix minutes, and the chart. All queries share one connection
    ''' and the Errore flag. The contract query gates every later query, and the two priority
    ''' queries together gate the whole coverage part.
    ''' </summary>
    Private Sub ImageComboContratti_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboContratti.SelectedIndexChanged
        ' Code that changes the selection programmatically raises FinestraInCaricamento first. The
        ' handler then returns at once instead of rebuilding and re-entering itself.
        If FinestraInCaricamento = True Then Exit Sub

        ' Prende il contratto selezionato
        Me.SIDContratto = CType(ImageComboContratti.SelectedItem.Tag, Guid)

        ' Svuota la combo box aventi la preferenze di coperture e priorità
        ImageComboTipiPriorità.Clear()
        ' Both combos are emptied and re-enabled here, so later branches only append items. The
        ' connection-failure branch at the end relies on this, because it adds its access-denied
        ' items without clearing first.
        ImageComboTipiCopertura.Clear()
        ImageComboTipiPriorità.Enabled = True
        ImageComboTipiCopertura.Enabled = True

        ' If Open fails, the control is switched to the access-denied state below.
        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim ErroreConnessione As Boolean

        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Dim MessaggioErrore As String = ex.Message
        End Try

        If ErroreConnessione = False Then
            Dim Comando As SqlCommand
            Dim Lettore As SqlDataReader
            Dim Errore As Boolean

            Dim ImageControlItem As ImageControlItem

            Dim SIDTmp As Guid
            Dim Ciclo As Integer

            ' Reads the contract header: a type code plus the expiry date and ticket counts that
            ' the type-specific status text needs.
            StringaSQL = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            StringaSQL &= " from Contratti"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDContratto = @SIDContratto"
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                Dim MessaggioErrore As String = ex.Message
            End Try

            ' If no contract row exists, the label and the contract fields keep their previous
            ' values, and loading of priorities and coverages still goes ahead.
            If Errore <> True Then
                With Lettore
                    If .HasRows Then

                        .Read()
                        ' Type 0 is shown as having no expiry, type 1 depends on the expiry date
                        ' and type 2 on the ticket counts. Any other code leaves the label text
                        ' and colour unchanged.
                        Me.TipoContratto = .GetByte(0)
                        Me.DataScadenzaContratto = .GetDateTime(1)
                        Me.NumeroTicketUsati = .GetInt32(2)
                        Me.NumeroTicketMax = .GetInt32(3)

                        If Me.TipoContratto = 0 Then
                            LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                            LabelTipoContratto.ForeColor = Color.Black
                        End If

                        If Me.TipoContratto = 1 Then
                            ' Only the date part is compared, so a contract that expires today is
                            ' still shown as active. One that expired yesterday is shown in red.
                            If Me.DataScadenzaContratto.Date < Today Then
                                LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(Me.DataScadenzaContratto, Me.FormatoDataLunga_internal)
                                LabelTipoContratto.ForeColor = Color.Red

                            Else
                                LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(Me.DataScadenzaContratto, Me.FormatoDataLunga_internal)
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                        End If

                        If Me.TipoContratto = 2 Then
                            ' Tickets count as exhausted once the used count reaches the maximum.
                            ' 10 used of 10 is shown in red, while 9 of 10 is shown in black with
                            ' both counts.
                            If Me.NumeroTicketUsati >= Me.NumeroTicketMax Then
                                LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                                LabelTipoContratto.ForeColor = Color.Red
                            Else
                                LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & Me.NumeroTicketUsati & " " & My.Resources.ticket_su & " " & Me.NumeroTicketMax
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                        End If

                    End If
                    .Close()
                End With
            Else
                ' Contract query failure: all three selections fall back to GUID_SISTEMA, and an
                ' access-denied contract item is appended and selected. The flag raised around
                ' that selection keeps this handler from firing again for it.
                Me.SIDContratto = GUID_SISTEMA
                Me.SIDPriorità = GUID_SISTEMA
                Me.SIDCopertura = GUID_SISTEMA

                LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
                LabelTipoContratto.ForeColor = Color.Red

                ImageControlItem = New ImageControlItem
                ' Icons come from the shared dynamic image list, picked by the index constants on
                ' Icone_internal.
                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageControlItem.Tag = Me.SIDContratto
                ImageComboContratti.AddItem(ImageControlItem)
                Me.FinestraInCaricamento = True
                ImageComboContratti.SelectedIndex = ImageComboContratti.Items.Count - 1
                Me.FinestraInCaricamento = False
                ImageComboContratti.Enabled = False

                ImageComboTipiPriorità.Clear()
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageControlItem.Tag = Me.SIDPriorità
                ImageComboTipiPriorità.AddItem(ImageControlItem)
                ' The priority and coverage combos each get a single access-denied item, selected
                ' at index 0 and then disabled.
                ImageComboTipiPriorità.SelectedIndex = 0
                ImageComboTipiPriorità.Enabled = False

                ImageComboTipiCopertura.Clear()
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageControlItem.Tag = Me.SIDCopertura
                ImageComboTipiCopertura.AddItem(ImageControlItem)
                ImageComboTipiCopertura.SelectedIndex = 0
                ImageComboTipiCopertura.Enabled = False

            End If
            If Errore <> True Then
                ' Default priority: the row of this contract whose SID equals GUID_SISTEMA.
                StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                StringaSQL &= " from ContrattiTipiPriorità"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDContratto = @SIDContratto"
                StringaSQL &= "   and SIDPriorità = @GuidSistema"
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                Try
                    Lettore = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    Dim MessaggioErrore As String = ex.Message
                End Try

                If Errore <> True Then
                    With Lettore
                        ' If the default row exists, its SID, trimmed description and minutes
                        ' become the control's current values. Without it, SIDPriorità and both
                        ' minute fields keep whatever they held before.
                        If .HasRows Then
                            .Read()
                            Me.SIDPriorità = .GetGuid(0)
                            Me.DescrizionePriorità = Trim(.GetString(1))
                            Me.MinutiResponse = .GetInt16(2)
                            Me.MinutiFix = .GetInt16(3)

                            ' Semaforo di colore verde indicante che la priorità può essere utilizzata
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                            ImageControlItem.Text = Me.DescrizionePriorità
                            ImageControlItem.Tag = Me.SIDPriorità
                            ImageComboTipiPriorità.AddItem(ImageControlItem)
                        End If
                        .Close()
                    End With
                Else
                    ' Default-priority query failure: the selections reset to GUID_SISTEMA, the
                    ' contract combo moves to the item tagged with GUID_SISTEMA, and both
                    ' dependent combos get disabled access-denied items.
                    Me.SIDContratto = GUID_SISTEMA
                    Me.SIDPriorità = GUID_SISTEMA
                    Me.SIDCopertura = GUID_SISTEMA

                    ' Imposto il contratto di default senza lanciare il trigger del cambiamento
                    Me.FinestraInCaricamento = True
                    ' Tags are compared as strings. When several items match, the last one stays
                    ' selected; when none matches, the current selection is left unchanged.
                    For Ciclo = 0 To ImageComboContratti.Items.Count - 1
                        If ImageComboContratti.Items(Ciclo).Tag.ToString = Me.SIDContratto.ToString Then
                            ImageComboContratti.SelectedIndex = Ciclo
                        End If
                    Next
                    Me.FinestraInCaricamento = False

                    ' Svuota la combo box delle priorità
                    ImageComboTipiPriorità.Clear()

                    ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le priorità configurate dalla sua organizzazione
                    ImageControlItem = New ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = Me.SIDPriorità
                    ImageComboTipiPriorità.AddItem(ImageControlItem)
                    ImageComboTipiPriorità.Enabled = False

                    ' Azzera i minuti di response e fix
                    MinutiResponse = 0
                    MinutiFix = 0

                    ' Svuota la combo box delle coperture
                    ImageComboTipiCopertura.Clear()

                    ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le coperture configurate dalla sua organizzazione
                    ImageControlItem = New ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = Me.SIDCopertura
                    ImageComboTipiCopertura.AddItem(ImageControlItem)
                    ImageComboTipiCopertura.Enabled = False

                    Me.ImageComboContratti.Enabled = False

                End If

                ' Prende le altre priorità escludendo quelle l'opzione default che indica che l'utente non può vedere le 
                ' priorità configurate dalla sua organizzazione
                StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                StringaSQL &= " from ContrattiTipiPriorità"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDContratto = @SIDContratto"
                StringaSQL &= "   and SIDPriorità <> @GuidSistema"
                StringaSQL &= " order by DescrizionePriorità"
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                Try
                    Lettore = Comando.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    Dim MessaggioErrore As String = ex.Message
                End Try

                If Errore <> True Then
                    With Lettore
                        If .HasRows Then
                            While .Read()
                                SIDTmp = .GetGuid(0)
                                ' The DescrizionePriorità field serves as the loop's text holder,
                                ' so afterwards it holds the last listed description rather than
                                ' the default one. SIDPriorità is not changed by this loop.
                                DescrizionePriorità = Trim(.GetString(1))

                                ' Semaforo di colore verde indicante che la priorità può essere utilizzata
                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                                ImageControlItem.Text = DescrizionePriorità
                                ImageControlItem.Tag = SIDTmp
                                ImageComboTipiPriorità.AddItem(ImageControlItem)
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' A failure here applies the same fallback as the default-priority failure
                    ' above.
                    Me.SIDContratto = GUID_SISTEMA
                    Me.SIDPriorità = GUID_SISTEMA
                    Me.SIDCopertura = GUID_SISTEMA

                    ' Imposto il contratto di default senza lanciare il trigger del cambiamento
                    Me.FinestraInCaricamento = True
                    For Ciclo = 0 To ImageComboContratti.Items.Count - 1
                        If ImageComboContratti.Items(Ciclo).Tag.ToString = Me.SIDContratto.ToString Then
                            ImageComboContratti.SelectedIndex = Ciclo
                        End If
                    Next
                    Me.FinestraInCaricamento = False

                    ' Svuota la combo box delle priorità
                    ImageComboTipiPriorità.Clear()

                    ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le priorità configurate dalla sua organizzazione
                    ImageControlItem = New ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = Me.SIDPriorità
                    ImageComboTipiPriorità.AddItem(ImageControlItem)
                    ImageComboTipiPriorità.Enabled = False

                    ' Azzera i minuti di response e fix
                    MinutiResponse = 0
                    MinutiFix = 0

                    ' Svuota la combo box delle coperture
                    ImageComboTipiCopertura.Clear()

                    ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le coperture configurate dalla sua organizzazione
                    ImageControlItem = New ImageControlItem
                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = Me.SIDCopertura
                    ImageComboTipiCopertura.AddItem(ImageControlItem)
                    ImageComboTipiCopertura.Enabled = False

                    Me.ImageComboContratti.Enabled = False

                End If

                ' Coverage loading requires every earlier query to have succeeded. The labels then
                ' show the default priority's minutes, or the earlier values if no default row
                ' existed.
                If Errore <> True Then
                    LabelMinutiResponse1.Text = MinutiResponse
                    LabelMinutiFix1.Text = MinutiFix

                    ' Default coverage: the row of this contract whose SID equals GUID_SISTEMA.
                    StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                    StringaSQL &= " from ContrattiTipiCopertura"
                    StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL &= "   and SIDContratto = @SIDContratto"
                    StringaSQL &= "   and SIDCopertura = @GuidSistema"
                    Comando = New SqlCommand(StringaSQL, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                    Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        Dim MessaggioErrore As String = ex.Message
                    End Try

                    If Errore <> True Then
                        With Lettore
                            If .HasRows Then
                                .Read()
                                Me.SIDCopertura = .GetGuid(0)
                                Me.DescrizioneCopertura = Trim(.GetString(1))

                                ' Semaforo di colore verde indicante che la copertura può essere utilizzata
                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                ImageControlItem.Text = Me.DescrizioneCopertura
                                ImageControlItem.Tag = Me.SIDCopertura
                                ImageComboTipiCopertura.AddItem(ImageControlItem)

                                ' Only the default coverage is charted here. DisegnaGrafico opens
                                ' a connection of its own, so it does not collide with this
                                ' reader, which is still open on Connessione. If there is no
                                ' default row, the previous chart stays on screen.
                                DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)

                            End If
                            .Close()
                        End With
                    Else
                        ' A failure of the default-coverage query takes the same fallback path as
                        ' the priority failures.
                        Me.SIDContratto = GUID_SISTEMA
                        Me.SIDPriorità = GUID_SISTEMA
                        Me.SIDCopertura = GUID_SISTEMA

                        ' Imposto il contratto di default senza lanciare il trigger del cambiamento
                        Me.FinestraInCaricamento = True
                        For Ciclo = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items(Ciclo).Tag.ToString = Me.SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = Ciclo
                            End If
                        Next
                        Me.FinestraInCaricamento = False

                        ' Svuota la combo box delle priorità
                        ImageComboTipiPriorità.Clear()

                        ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le priorità configurate dalla sua organizzazione
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDPriorità
                        ImageComboTipiPriorità.AddItem(ImageControlItem)
                        ImageComboTipiPriorità.Enabled = False

                        ' Azzera i minuti di response e fix
                        MinutiResponse = 0
                        MinutiFix = 0

                        ' Svuota la combo box delle coperture
                        ImageComboTipiCopertura.Clear()

                        ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le coperture configurate dalla sua organizzazione
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDCopertura
                        ImageComboTipiCopertura.AddItem(ImageControlItem)
                        ImageComboTipiCopertura.Enabled = False

                        Me.ImageComboContratti.Enabled = False

                    End If

                    ' Prende le altre coperture escludendo quella "Non coperto" con l'opzione default che indica che l'utente non 
                    ' può vedere le coperture configurate dalla sua organizzazione
                    StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                    StringaSQL &= " from ContrattiTipiCopertura"
                    StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL &= "   and SIDContratto = @SIDContratto"
                    StringaSQL &= "   and SIDCopertura <> @GuidSistema"
                    StringaSQL &= " order by DescrizioneCopertura"
                    Comando = New SqlCommand(StringaSQL, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                    Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
                    Try
                        Lettore = Comando.ExecuteReader
                    Catch ex As Exception
                        Errore = True
                        Dim MessaggioErrore As String = ex.Message
                    End Try

                    If Errore <> True Then
                        With Lettore
                            If .HasRows Then
                                While .Read()
                                    SIDTmp = .GetGuid(0)
                                    ' DescrizioneCopertura is reused as scratch, so it ends up
                                    ' holding the last listed description rather than the default
                                    ' one.
                                    DescrizioneCopertura = Trim(.GetString(1))

                                    ImageControlItem = New ImageControlItem
                                    ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                    ImageControlItem.Text = DescrizioneCopertura
                                    ImageControlItem.Tag = SIDTmp
                                    ImageComboTipiCopertura.AddItem(ImageControlItem)
                                End While
                            End If
                            .Close()
                        End With
                    Else
                        Me.SIDContratto = GUID_SISTEMA
                        Me.SIDPriorità = GUID_SISTEMA
                        Me.SIDCopertura = GUID_SISTEMA

                        ' Imposto il contratto di default senza lanciare il trigger del cambiamento
                        Me.FinestraInCaricamento = True
                        For Ciclo = 0 To ImageComboContratti.Items.Count - 1
                            If ImageComboContratti.Items(Ciclo).Tag.ToString = Me.SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = Ciclo
                            End If
                        Next
                        Me.FinestraInCaricamento = False

                        ' Svuota la combo box delle priorità
                        ImageComboTipiPriorità.Clear()

                        ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le priorità configurate dalla sua organizzazione
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDPriorità
                        ImageComboTipiPriorità.AddItem(ImageControlItem)
                        ImageComboTipiPriorità.Enabled = False

                        ' Azzera i minuti di response e fix
                        MinutiResponse = 0
                        MinutiFix = 0

                        ' Svuota la combo box delle coperture
                        ImageComboTipiCopertura.Clear()

                        ' Inserisce e seleziona l'opzione default che indica che l'utente non può vedere le coperture configurate dalla sua organizzazione
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDCopertura
                        ImageComboTipiCopertura.AddItem(ImageControlItem)
                        ImageComboTipiCopertura.Enabled = False

                        Me.ImageComboContratti.Enabled = False

                    End If
                End If
            End If

            ' This single Close serves every path that opened the connection. Each reader that was
            ' opened successfully has already been closed in its own branch.
            Connessione.Close()
        Else
            ' Connection failure: the same fallback as above, except that no access-denied
            ' contract item is added. The combos were already emptied at the top, so the
            ' access-denied items are simply appended.
            Me.SIDContratto = GUID_SISTEMA
            Me.SIDPriorità = GUID_SISTEMA
            Me.SIDCopertura = GUID_SISTEMA

            LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
            LabelTipoContratto.ForeColor = Color.Red

            Me.FinestraInCaricamento = True
            ' Ciclo is declared again here because the locals declared above exist only inside the
            ' successful-connection branch.
            For Ciclo As Integer = 0 To ImageComboContratti.Items.Count - 1
                If ImageComboContratti.Items(Ciclo).Tag.ToString = Me.SIDContratto.ToString Then
                    ImageComboContratti.SelectedIndex = Ciclo
                End If
            Next
            Me.FinestraInCaricamento = False

            ' ImageControlItem is declared again here for the same scoping reason.
            Dim ImageControlItem As New ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = Me.SIDPriorità
            ImageComboTipiPriorità.AddItem(ImageControlItem)
            ImageComboTipiPriorità.Enabled = False
            MinutiResponse = 0
            MinutiFix = 0

            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
            ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
            ImageControlItem.Tag = Me.SIDCopertura
            ImageComboTipiCopertura.AddItem(ImageControlItem)
            ImageComboTipiCopertura.Enabled = False

            Me.ImageComboContratti.Enabled = False
        End If

        ' Selects the first item of each combo. That is the default entry when its query returned
        ' a row, otherwise the first entry in description order, and the access-denied item on a
        ' failure path.
        ImageComboTipiPriorità.SelectedIndex = 0
        ImageComboTipiCopertura.SelectedIndex = 0
    End Sub

End Class
