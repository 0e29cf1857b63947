' When a contract is picked in the contracts combo, the code reads that contract's row, its
' priorities and its coverages from SQL Server. It fills the priority and coverage combos, putting
' the GUID_SISTEMA entry first and the others after it sorted by description, and it redraws a
' weekly chart of the periods of the GUID_SISTEMA coverage. If the connection or any query fails,
' the code restores SIDContratto, SIDPriorità and SIDCopertura to their values held at load time
' and locks the combos on access-denied entries. FinestraInCaricamento is raised around every
' programmatic selection so the selection handler does not run again. The fields StringaSQL,
' SIDPriorità, SIDCopertura, MinutiResponse and MinutiFix are shared across these steps. Each
' completed selection ends in ModificaValori, which recomputes StringaHardwareEstesa and raises
' ValoriModificati.
Imports System.Data.SqlClient


Partial Public Class ControlloOggettoHardware250
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazioni"


#End Region

#Region "Funzioni Private"
    ''' <summary>
    ''' Redraws PictureBoxGrafico for one coverage of one contract, drawing one rectangle for each
    ''' period row. The row's GiornoDellaSettimana value picks the column, and its start and end
    ''' times set the top and bottom of the bar.
    ''' </summary>
    Private Sub DisegnaGrafico(Organizzazione As Guid, Contratto As Guid, Copertura As Guid)
        ' If Open fails, the method does nothing more and the chart keeps whatever image it
        ' already showed.
        Dim ConnessioneDB As SqlConnection = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Dim ErroreDB As Boolean
        Dim ErroreEsecuzione As Boolean

        Dim DatoByte As Byte

        Dim DatoOraInizio As DateTime
        Dim DatoOraFine As DateTime

        Dim DimensioneOra As Long
        Dim DimensioneMinuto As Double

        Dim OraInizio As Single
        Dim OraFine As Single

        Dim XGridAlto As Integer
        Dim YGridAlto As Integer
        Dim SpaziaturaVerticale As Integer

        Dim XInizio As Long
        Dim YInizio As Long
        Dim XFine As Long
        Dim YFine As Long

        Dim ComandoDB As SqlCommand
        Dim LetturaDB As SqlDataReader = Nothing

        ErroreDB = False
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreDB = True
            Dim Messaggio As String = ex.Message
        End Try

        If ErroreDB = False Then
            ' The 1440 minutes of a day are mapped onto y from DimensioneOra (15) to 83, so each
            ' minute is (83 - 15) / 1440 = 68 / 1440, about 0.0472 pixel rows.
            DimensioneOra = 15
            DimensioneMinuto = (83 - DimensioneOra) / 1440

            ' Each day's bar starts at XGridAlto plus SpaziaturaVerticale (22) for each day after
            ' the first, and is YGridAlto (11) wide.
            XGridAlto = 43
            YGridAlto = 11
            SpaziaturaVerticale = 22
            ' All three keys are bound as parameters. Rows come ordered by day and then start
            ' time, so where two periods overlap the later row paints over the earlier one.
            StringaSQL = "Select GiornoDellaSettimana, OraInizio, OraFine"
            StringaSQL += " from ContrattiTipiCoperturaPeriodi"
            StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL += "   and SIDContratto = @SIDContratto"
            StringaSQL += "   and SIDCopertura = @SIDCopertura"
            StringaSQL += " order by GiornoDellaSettimana, OraInizio"
            ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
            ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            ComandoDB.Parameters.AddWithValue("@SIDContratto", Contratto)
            ComandoDB.Parameters.AddWithValue("@SIDCopertura", Copertura)

            ErroreEsecuzione = False
            Try
                ' A failing ExecuteReader is caught and its message is dropped, and control goes
                ' to the Else branch that shows the denied image.
                LetturaDB = ComandoDB.ExecuteReader()
            Catch ex As Exception
                ErroreEsecuzione = True
                Dim Messaggio As String = ex.Message
            End Try
            If ErroreEsecuzione = False Then
                ' The old image is kept so it can be disposed only after the PictureBox already
                ' points at its replacement.
                Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
                ' The bars are drawn on a clone, so PictureBoxGraficoNascosto keeps an undrawn
                ' template and each redraw starts from an empty grid.
                PictureBoxGrafico.Image = CType(PictureBoxGraficoNascosto.Image.Clone, Image)
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()
                With LetturaDB
                    If .HasRows Then
                        While .Read
                            ' Columns are read by position with typed getters, so they must be
                            ' tinyint and datetime; a NULL in any of them makes the getter throw.
                            DatoByte = .GetByte(0)
                            DatoOraInizio = .GetDateTime(1)
                            DatoOraFine = .GetDateTime(2)

                            ' Only the hour and minute count, and the date part and seconds are
                            ' ignored. For example, 08:30 gives 8 * 60 + 30 = 510.
                            OraInizio = DatoOraInizio.Hour * 60 + DatoOraInizio.Minute
                            OraFine = DatoOraFine.Hour * 60 + DatoOraFine.Minute

                            ' An end time of 00:00 that differs from the start is taken as 24:00
                            ' (1440 minutes), so a period running to midnight reaches the bottom
                            ' of the grid instead of collapsing onto the top row.
                            If DatoOraFine <> DatoOraInizio And OraFine = 0 Then OraFine = 1440

                            ' Worked example: a start of 510 becomes 510 * 0.0472 + 15, about
                            ' 39.08, and an end of 17:00 (1020) becomes about 63.17. An end of
                            ' 1440 lands exactly on 83.
                            OraInizio = OraInizio * DimensioneMinuto + DimensioneOra
                            OraFine = OraFine * DimensioneMinuto + DimensioneOra

                            ' Day 1 gives x from 43 to 54, and day 3 gives 43 + 2 * 22 = 87 to 98.
                            ' The Single y values are converted to Long by rounding to the nearest
                            ' integer, so 39.08 becomes 39.
                            XInizio = XGridAlto + (DatoByte - 1) * SpaziaturaVerticale
                            YInizio = OraInizio
                            XFine = XGridAlto + (DatoByte - 1) * SpaziaturaVerticale + YGridAlto
                            YFine = OraFine

                            ' Each period is drawn as a magenta fill with a black one-pixel border
                            ' on the cloned bitmap.
                            DisegnaRettangolo(PictureBoxGrafico.Image, XInizio, YInizio, XFine, YFine, Color.Magenta, Color.Black)
                        End While
                    End If

                    ' The reader is closed here so the connection can be closed afterwards, still
                    ' inside the same branch.
                    .Close()
                    LetturaDB = Nothing
                End With
            Else
                ' When the period query fails, the coverage combo is locked and the chart shows a
                ' clone of the denied template instead of a grid.
                ImageComboTipiCopertura.Enabled = False
                PictureBoxGrafico.Image = CType(PictureBoxGraficoNascostoVietato.Image.Clone, Image)
            End If
            ConnessioneDB.Close()
        End If
    End Sub
    ''' <summary>
    ''' Fills the rectangle between the two corner points pixel by pixel with SetPixel, giving
    ''' ColoreEsterno to the outer ring of pixels and ColoreInterno to everything inside it. Every
    ''' point must lie inside the bitmap, because SetPixel throws for coordinates out of range.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, x1 As Long, y1 As Long, x2 As Long, y2 As Long, ByRef ColoreInterno As Color, ByRef ColoreEsterno As Color)
        Dim XGrafico As Long
        Dim YGrafico As Long

        ' The four branches differ only in loop direction, so the corners may be given in any
        ' order. When y1 equals y2 the Else branch runs and draws a single row, and equal x values
        ' likewise give a single column; in both cases every pixel is a border pixel.
        If y1 < y2 Then
            For YGrafico = y1 To y2
                If x1 < x2 Then
                    For XGrafico = x1 To x2
                        ' Worked example: for x 43 to 54 and y 39 to 63, columns 43 and 54 and
                        ' rows 39 and 63 get the border colour, and the block from 44..53 by
                        ' 40..62 gets the fill colour.
                        If XGrafico = x1 Or XGrafico = x2 Then
                            SupportoGrafico.SetPixel(XGrafico, YGrafico, ColoreEsterno)
                        Else
                            If YGrafico = y1 Or YGrafico = y2 Then
                                SupportoGrafico.SetPixel(XGrafico, YGrafico, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(XGrafico, YGrafico, ColoreInterno)
                            End If
                        End If
                    Next XGrafico
                Else
                    For XGrafico = x2 To x1
                        If XGrafico = x1 Or XGrafico = x2 Then
                            SupportoGrafico.SetPixel(XGrafico, YGrafico, ColoreEsterno)
                        Else
                            If YGrafico = y1 Or YGrafico = y2 Then
                                SupportoGrafico.SetPixel(XGrafico, YGrafico, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(XGrafico, YGrafico, ColoreInterno)
                            End If
                        End If
                    Next XGrafico
                End If
            Next YGrafico
        Else
            ' This branch handles y1 >= y2. It walks from y2 up to y1 with the same edge tests, so
            ' the result matches the branch above.
            For YGrafico = y2 To y1
                If x1 < x2 Then
                    For XGrafico = x1 To x2
                        If XGrafico = x1 Or XGrafico = x2 Then
                            SupportoGrafico.SetPixel(XGrafico, YGrafico, ColoreEsterno)
                        Else
                            If YGrafico = y1 Or YGrafico = y2 Then
                                SupportoGrafico.SetPixel(XGrafico, YGrafico, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(XGrafico, YGrafico, ColoreInterno)
                            End If
                        End If
                    Next XGrafico
                Else
                    For XGrafico = x2 To x1
                        If XGrafico = x1 Or XGrafico = x2 Then
                            SupportoGrafico.SetPixel(XGrafico, YGrafico, ColoreEsterno)
                        Else
                            If YGrafico = y1 Or YGrafico = y2 Then
                                SupportoGrafico.SetPixel(XGrafico, YGrafico, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(XGrafico, YGrafico, ColoreInterno)
                            End If
                        End If
                    Next XGrafico
                End If
            Next YGrafico
        End If
    End Sub
    ''' <summary>
    ''' Reloads everything that depends on the chosen contract. It also runs when code sets
    ''' ImageComboContratti.SelectedIndex, unless FinestraInCaricamento is True at that moment.
    ''' </summary>
    Private Sub ImageComboContratti_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboContratti.SelectedIndexChanged
        Dim Errore As Boolean
        Dim ConnessioneDB As SqlConnection

        Dim ComandoDB As SqlCommand
        Dim LetturaDB As SqlDataReader = Nothing

        Dim NumeroSelezioni As Integer
        Dim ContatoreSelezioni As Integer

        Dim SID As Guid
        Dim ElementoImageListControlItem As LanleRix.ImageControls.ImageControlItem


        ' This guard is what makes the raise-flag, select, lower-flag pattern used elsewhere keep
        ' the handler from running again.
        If FinestraInCaricamento = True Then Exit Sub
        ' The item's Tag carries the contract SID that every later query filters on.
        SIDContratto = ImageComboContratti.SelectedItem.Tag
        ' Both combos are emptied and re-enabled because a failure in an earlier run may have left
        ' them locked on a denied entry.
        ImageComboTipiPriorità.Clear()
        ImageComboTipiCopertura.Clear()
        ImageComboTipiPriorità.Enabled = True
        ImageComboTipiCopertura.Enabled = True

        ' If Open fails, the outer Else branch near the end locks all three combos on denied
        ' entries.
        ConnessioneDB = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Errore = False
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            Dim Messaggio As String = ex.Message
        End Try
        If Errore = False Then
            ' Reads the contract's type, expiry date and ticket counters. These values drive only
            ' the LabelTipoContratto text and colour.
            StringaSQL = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
            StringaSQL += " from Contratti"
            StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL += "   and SIDContratto = @SIDContratto"
            ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
            ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoDB.Parameters.AddWithValue("@SIDContratto", SIDContratto)

            Errore = False
            Try
                LetturaDB = ComandoDB.ExecuteReader()
            Catch ex As Exception
                Errore = True
                Dim Messaggio As String = ex.Message
            End Try
            If Errore = False Then
                With LetturaDB
                    ' When no contract row is found, the label keeps its previous text and Errore
                    ' stays False, so loading of priorities and coverages still goes on.
                    If .HasRows Then
                        .Read()

                        TipoContratto = .GetByte(0)
                        DataScadenzaContratto = .GetDateTime(1)
                        NumeroTicketUsati = .GetInt32(2)
                        NumeroTicketMax = .GetInt32(3)

                        ' Only TipoContratto values 0, 1 and 2 set the label. Any other value
                        ' leaves the label text as it was.
                        If TipoContratto = 0 Then
                            LabelTipoContratto.Text = My.Resources.Resources.Contratto_senza_scadenza
                            LabelTipoContratto.ForeColor = Color.Black
                        End If
                        If TipoContratto = 1 Then
                            ' Only dates are compared, so a contract that expires today still
                            ' shows as active, and it shows as expired from the next day on.
                            If DataScadenzaContratto.Date < Date.Today Then
                                LabelTipoContratto.Text = My.Resources.Resources.Contratto_scaduto_il + " " + Format(DataScadenzaContratto, FormatoDataOraLunga)
                                LabelTipoContratto.ForeColor = Color.Red
                            Else
                                LabelTipoContratto.Text = My.Resources.Resources.Contratto_attivo_Scade_il + " " + Format(DataScadenzaContratto, FormatoDataOraLunga)
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                        End If
                        If TipoContratto = 2 Then
                            ' Worked example: with 10 of 10 tickets used the label turns red as
                            ' exhausted, and with 3 of 10 it shows "3 ticket su 10"-style text in
                            ' black.
                            If NumeroTicketUsati >= NumeroTicketMax Then
                                LabelTipoContratto.Text = My.Resources.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                                LabelTipoContratto.ForeColor = Color.Red
                            Else
                                LabelTipoContratto.Text = My.Resources.Resources.Contratto_a_consumo_usati & " " & NumeroTicketUsati & " " & My.Resources.Resources.ticket_su & " " & NumeroTicketMax
                                LabelTipoContratto.ForeColor = Color.Black
                            End If
                        End If
                    End If

                    .Close()
                    LetturaDB = Nothing
                End With
            Else
                ' The contract read failed: each combo then shows a single disabled access-denied
                ' entry.
                RipristinaContrattoIniziale()


                ImageComboTipiPriorità.Clear()
                ElementoImageListControlItem = New ImageControls.ImageControlItem
                ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                ElementoImageListControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
                ElementoImageListControlItem.Tag = SIDPriorità
                ImageComboTipiPriorità.AddItem(ElementoImageListControlItem)
                ' This is the only failure branch that selects the denied item here; the final
                ' SelectedIndex = 0 would select it as well.
                ImageComboTipiPriorità.SelectedIndex = 0
                ImageComboTipiPriorità.Enabled = False

                ImageComboTipiCopertura.Clear()
                ElementoImageListControlItem = New ImageControls.ImageControlItem
                ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                ElementoImageListControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
                ElementoImageListControlItem.Tag = SIDCopertura
                ImageComboTipiCopertura.AddItem(ElementoImageListControlItem)
                ImageComboTipiCopertura.SelectedIndex = 0
                ImageComboTipiCopertura.Enabled = False

            End If

            ' At this point Errore still holds the outcome of the contract query, so priorities
            ' and coverages load only when that query ran.
            If Errore = False Then
                ' Fetches the priority whose SID equals GUID_SISTEMA. It is added first so the
                ' final SelectedIndex = 0 picks it, and it also sets SIDPriorità, MinutiResponse
                ' and MinutiFix.
                StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                StringaSQL += " from ContrattiTipiPriorità"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto = @SIDContratto"
                StringaSQL += "   and SIDPriorità = @SIDSistema"
                ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
                ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ComandoDB.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                ComandoDB.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)

                Errore = False
                Try
                    LetturaDB = ComandoDB.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim Messaggio As String = ex.Message
                End Try
                If Errore = False Then
                    With LetturaDB
                        If .HasRows Then
                            .Read()
                            SIDPriorità = .GetGuid(0)
                            DescrizionePriorità = Trim(.GetString(1))
                            ' MinutiResponse and MinutiFix are read as Int16, so these columns
                            ' must be smallint.
                            MinutiResponse = .GetInt16(2)
                            MinutiFix = .GetInt16(3)

                            ElementoImageListControlItem = New ImageControls.ImageControlItem
                            ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                            ElementoImageListControlItem.Text = DescrizionePriorità
                            ElementoImageListControlItem.Tag = SIDPriorità

                            ImageComboTipiPriorità.AddItem(ElementoImageListControlItem)
                        End If

                        .Close()
                        LetturaDB = Nothing
                    End With
                Else
                    ' On failure the SIDs held at load time come back, the contract combo is
                    ' reselected on the matching item, and all three combos are locked on denied
                    ' entries.
                    With Me
                        .SIDContratto = SIDContrattoIniziale
                        .SIDPriorità = SIDPrioritàIniziale
                        .SIDCopertura = SIDCoperturaIniziale
                    End With

                    ' The flag is raised so the SelectedIndex assignment below does not run this
                    ' handler again.
                    FinestraInCaricamento = True

                    NumeroSelezioni = ImageComboContratti.Items.Count - 1
                    For ContatoreSelezioni = 0 To NumeroSelezioni
                        ' Tag is an Object, so it is compared by its string form with the restored
                        ' SID. If several items match the last one stays selected, and if none
                        ' match the selection is left unchanged.
                        If ImageComboContratti.Items(ContatoreSelezioni).Tag.ToString = SIDContratto.ToString Then
                            ImageComboContratti.SelectedIndex = ContatoreSelezioni
                        End If
                    Next ContatoreSelezioni

                    FinestraInCaricamento = False

                    ImageComboTipiPriorità.Clear()
                    ElementoImageListControlItem = New ImageControls.ImageControlItem
                    ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ElementoImageListControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
                    ElementoImageListControlItem.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(ElementoImageListControlItem)
                    ImageComboTipiPriorità.Enabled = False
                    ' The minutes are zeroed so the labels, if updated later, do not show the
                    ' values of the rejected contract.
                    MinutiResponse = 0
                    MinutiFix = 0

                    ImageComboTipiCopertura.Clear()
                    ElementoImageListControlItem = New ImageControls.ImageControlItem
                    ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    ElementoImageListControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
                    ElementoImageListControlItem.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(ElementoImageListControlItem)
                    ImageComboTipiCopertura.Enabled = False
                    ImageComboContratti.Enabled = False
                End If
                ' This query sits outside the If/Else above, so it runs whatever the outcome of
                ' the GUID_SISTEMA query. It appends the remaining priorities sorted by
                ' description, after the system entry.
                StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                StringaSQL += " from ContrattiTipiPriorità"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto = @SIDContratto"
                StringaSQL += "   and SIDPriorità <> @SIDSistema"
                StringaSQL += " order by DescrizionePriorità"
                ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
                ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                ComandoDB.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                ComandoDB.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)

                Errore = False
                Try
                    LetturaDB = ComandoDB.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    Dim Messaggio As String = ex.Message
                End Try
                If Errore = False Then
                    With LetturaDB
                        If .HasRows Then
                            While .Read
                                ' A local SID is used so SIDPriorità keeps the GUID_SISTEMA
                                ' priority read earlier.
                                SID = .GetGuid(0)
                                DescrizionePriorità = Trim(.GetString(1))

                                ElementoImageListControlItem = New ImageControls.ImageControlItem
                                ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA)
                                ElementoImageListControlItem.Text = DescrizionePriorità
                                ElementoImageListControlItem.Tag = SID

                                ImageComboTipiPriorità.AddItem(ElementoImageListControlItem)
                            End While

                        End If

                        .Close()
                        LetturaDB = Nothing
                    End With
                Else
                    With Me
                        .SIDContratto = SIDContrattoIniziale
                        .SIDPriorità = SIDPrioritàIniziale
                        .SIDCopertura = SIDCoperturaIniziale
                    End With

                    FinestraInCaricamento = True

                    NumeroSelezioni = ImageComboContratti.Items.Count - 1
                    For ContatoreSelezioni = 0 To NumeroSelezioni
                        If ImageComboContratti.Items(ContatoreSelezioni).Tag.ToString = SIDContratto.ToString Then
                            ImageComboContratti.SelectedIndex = ContatoreSelezioni
                        End If
                    Next ContatoreSelezioni

                    FinestraInCaricamento = False

                    ImageComboTipiPriorità.Clear()
                    ElementoImageListControlItem = New ImageControls.ImageControlItem
                    ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ElementoImageListControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
                    ElementoImageListControlItem.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(ElementoImageListControlItem)
                    ImageComboTipiPriorità.Enabled = False
                    MinutiResponse = 0
                    MinutiFix = 0

                    ImageComboTipiCopertura.Clear()
                    ElementoImageListControlItem = New ImageControls.ImageControlItem
                    ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    ElementoImageListControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
                    ElementoImageListControlItem.Tag = SIDCopertura
                    ImageComboTipiCopertura.AddItem(ElementoImageListControlItem)
                    ImageComboTipiCopertura.Enabled = False
                    ImageComboContratti.Enabled = False
                End If

                ' From here on, Errore reflects only the query for the non-system priorities.
                If Errore = False Then
                    ' If no GUID_SISTEMA priority row was found, the labels show whatever
                    ' MinutiResponse and MinutiFix held before.
                    LabelMinutiResponse1.Text = MinutiResponse
                    LabelMinutiFix1.Text = MinutiFix
                    ' Fetches the GUID_SISTEMA coverage for the contract. It goes first in the
                    ' combo, sets SIDCopertura, and is the coverage whose periods are charted.
                    StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                    StringaSQL += " from ContrattiTipiCopertura"
                    StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL += "   and SIDContratto = @SIDContratto"
                    StringaSQL += "   and SIDCopertura = @SIDSistema"
                    ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
                    ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoDB.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                    ComandoDB.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)

                    Errore = False
                    Try
                        LetturaDB = ComandoDB.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        Dim Messaggio As String = ex.Message
                    End Try
                    If Errore = False Then
                        With LetturaDB
                            If .HasRows Then
                                .Read()
                                SIDCopertura = .GetGuid(0)
                                DescrizioneCopertura = Trim(.GetString(1))

                                ElementoImageListControlItem = New ImageControls.ImageControlItem
                                ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                ElementoImageListControlItem.Text = DescrizioneCopertura
                                ElementoImageListControlItem.Tag = SIDCopertura

                                ImageComboTipiCopertura.AddItem(ElementoImageListControlItem)
                                ' The chart is redrawn only when a GUID_SISTEMA coverage row
                                ' exists. Otherwise PictureBoxGrafico keeps the image it already
                                ' showed.
                                DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
                            End If

                            .Close()
                            LetturaDB = Nothing
                        End With
                    Else
                        With Me
                            .SIDContratto = SIDContrattoIniziale
                            .SIDPriorità = SIDPrioritàIniziale
                            .SIDCopertura = SIDCoperturaIniziale
                        End With

                        FinestraInCaricamento = True

                        NumeroSelezioni = ImageComboContratti.Items.Count - 1
                        For ContatoreSelezioni = 0 To NumeroSelezioni
                            If ImageComboContratti.Items(ContatoreSelezioni).Tag.ToString = SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = ContatoreSelezioni
                            End If
                        Next ContatoreSelezioni

                        FinestraInCaricamento = False

                        ImageComboTipiPriorità.Clear()
                        ElementoImageListControlItem = New ImageControls.ImageControlItem
                        ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        ElementoImageListControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
                        ElementoImageListControlItem.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(ElementoImageListControlItem)
                        ImageComboTipiPriorità.Enabled = False
                        MinutiResponse = 0
                        MinutiFix = 0

                        ImageComboTipiCopertura.Clear()
                        ElementoImageListControlItem = New ImageControls.ImageControlItem
                        ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        ElementoImageListControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
                        ElementoImageListControlItem.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(ElementoImageListControlItem)
                        ImageComboTipiCopertura.Enabled = False
                        ImageComboContratti.Enabled = False
                    End If


                    ' Appends the other coverages sorted by description. This query also runs
                    ' whatever the outcome of the previous one.
                    StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                    StringaSQL += " from ContrattiTipiCopertura"
                    StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL += "   and SIDContratto = @SIDContratto"
                    StringaSQL += "   and SIDCopertura <> @SIDSistema"
                    StringaSQL += " order by DescrizioneCopertura"
                    ComandoDB = New SqlCommand(StringaSQL, ConnessioneDB)
                    ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoDB.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                    ComandoDB.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA)

                    Errore = False
                    Try
                        LetturaDB = ComandoDB.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        Dim Messaggio As String = ex.Message
                    End Try
                    If Errore = False Then
                        With LetturaDB
                            If .HasRows Then
                                While .Read()
                                    ' A local SID keeps SIDCopertura on the coverage that was just
                                    ' charted.
                                    SID = .GetGuid(0)
                                    DescrizioneCopertura = Trim(.GetString(1))

                                    ElementoImageListControlItem = New ImageControls.ImageControlItem
                                    ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA)
                                    ElementoImageListControlItem.Text = DescrizioneCopertura
                                    ElementoImageListControlItem.Tag = SID

                                    ImageComboTipiCopertura.AddItem(ElementoImageListControlItem)
                                End While
                            End If

                            .Close()
                            LetturaDB = Nothing
                        End With
                    Else
                        With Me
                            .SIDContratto = SIDContrattoIniziale
                            .SIDPriorità = SIDPrioritàIniziale
                            .SIDCopertura = SIDCoperturaIniziale
                        End With

                        FinestraInCaricamento = True

                        NumeroSelezioni = ImageComboContratti.Items.Count - 1
                        For ContatoreSelezioni = 0 To NumeroSelezioni
                            If ImageComboContratti.Items(ContatoreSelezioni).Tag.ToString = SIDContratto.ToString Then
                                ImageComboContratti.SelectedIndex = ContatoreSelezioni
                            End If
                        Next ContatoreSelezioni

                        FinestraInCaricamento = False

                        ImageComboTipiPriorità.Clear()
                        ElementoImageListControlItem = New ImageControls.ImageControlItem
                        ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        ElementoImageListControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
                        ElementoImageListControlItem.Tag = SIDPriorità
                        ImageComboTipiPriorità.AddItem(ElementoImageListControlItem)
                        ImageComboTipiPriorità.Enabled = False
                        MinutiResponse = 0
                        MinutiFix = 0

                        ImageComboTipiCopertura.Clear()
                        ElementoImageListControlItem = New ImageControls.ImageControlItem
                        ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        ElementoImageListControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
                        ElementoImageListControlItem.Tag = SIDCopertura
                        ImageComboTipiCopertura.AddItem(ElementoImageListControlItem)
                        ImageComboTipiCopertura.Enabled = False
                        ImageComboContratti.Enabled = False
                    End If

                End If
            End If
            ' The connection is closed only after every reader opened on it has been closed in its
            ' own branch.
            ConnessioneDB.Close()
        Else
            ' If the connection cannot be opened, the contract combo is replaced by a denied item
            ' and the already emptied priority and coverage combos receive one denied entry each.
            RipristinaContrattoIniziale()

            ElementoImageListControlItem = New ImageControls.ImageControlItem
            ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
            ElementoImageListControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
            ElementoImageListControlItem.Tag = SIDPriorità
            ImageComboTipiPriorità.AddItem(ElementoImageListControlItem)
            ImageComboTipiPriorità.Enabled = False

            ElementoImageListControlItem = New ImageControls.ImageControlItem
            ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_COPERTURA_VIETATA)
            ElementoImageListControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
            ElementoImageListControlItem.Tag = SIDCopertura
            ImageComboTipiCopertura.AddItem(ElementoImageListControlItem)
            ImageComboTipiCopertura.Enabled = False
        End If

        ' Index 0 is the GUID_SISTEMA entry when one was found, because that entry is always added
        ' before the sorted rest.
        ImageComboTipiPriorità.SelectedIndex = 0
        ImageComboTipiCopertura.SelectedIndex = 0
        ' Runs on every path, so listeners are told after each contract change, whether it
        ' succeeded or failed.
        ModificaValori()

    End Sub

    ''' <summary>
    ''' Restores the loaded contract, priority and coverage SIDs and shows the denied contract item,
    ''' locked, after a failed contract lookup or connection.
    ''' </summary>
    Private Sub RipristinaContrattoIniziale()
        Dim ElementoImageListControlItem As LanleRix.ImageControls.ImageControlItem

        ' The contract read failed, so the SIDs held at load time are restored.
        With Me
            .SIDContratto = SIDContrattoIniziale
            .SIDPriorità = SIDPrioritàIniziale
            .SIDCopertura = SIDCoperturaIniziale
        End With

        LabelTipoContratto.Text = My.Resources.Resources.ACCESSO_NEGATO
        LabelTipoContratto.ForeColor = Color.Red

        ElementoImageListControlItem = New ImageControls.ImageControlItem
        ElementoImageListControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
        ElementoImageListControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
        ' The Tag carries the restored SIDContratto, so later code that reads the selected item
        ' gets the contract held at load time.
        ElementoImageListControlItem.Tag = SIDContratto
        ' Clear and SelectedIndex can raise SelectedIndexChanged, and the raised flag makes that
        ' handler return at once instead of reloading.
        FinestraInCaricamento = True
        ImageComboContratti.Clear()
        ImageComboContratti.AddItem(ElementoImageListControlItem)
        ImageComboContratti.SelectedIndex = 0
        FinestraInCaricamento = False
        ' The combo is disabled only after the flag is lowered, so the user cannot pick another
        ' contract until the control is reloaded.
        ImageComboContratti.Enabled = False
    End Sub
    ''' <summary>
    ''' Publishes the current selection. It is skipped while FinestraInCaricamento is True, so
    ''' programmatic changes during loading raise no event.
    ''' </summary>
    Private Sub ModificaValori()
        If FinestraInCaricamento = True Then Exit Sub

        ' The string is recomputed before the event is raised, so handlers of ValoriModificati
        ' read the updated StringaHardwareEstesa.
        StringaHardwareEstesa = CalcolaStringaHardwareEstesa()

        RaiseEvent ValoriModificati()
    End Sub
#End Region

End Class
