' Handles picking a contract and draws the weekly coverage chart for it. When the contract
' changes, its status goes to a label. The priority combo is then filled with the GUID_SISTEMA
' priority first and the others after it, and the coverage combo is filled the same way. The
' GUID_SISTEMA coverage goes to DisegnaGrafico, index 0 is selected in both combos, and
' ModificaValori runs. When a query fails, the contract, priority and coverage SIDs go back to
' their initial values and the combos are replaced by locked access-denied items.
' FinestraInCaricamento is raised around each selection made from code, so the guarded
' SelectedIndexChanged handlers in this class return at once. DisegnaGrafico turns minutes of the
' day into pixel rows, and DisegnaRettangolo paints each bar pixel by pixel.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.Util
Imports LanleRix.IconeHardware

Partial Public Class ControlloOggettoHardware300
    Inherits System.Windows.Forms.UserControl

    '--
    '--
    '--
    '--
    '--
    '--

    ''' <summary>
    ''' Draws each coverage period of the given contract and coverage as a bar: one column per
    ''' weekday, with time of day running downward.
    ''' </summary>
    Private Sub DisegnaGrafico(Organizzazione As Guid, Contratto As Guid, Copertura As Guid)

        Dim sqlConnessione As SqlConnection
        Dim sqlComando As SqlCommand
        ' Only one reader is used, and it is closed before the connection is closed at the end.
        Dim sqlLettore As SqlDataReader
        '--
        Dim downError As Boolean
        ' Set when ExecuteReader fails. In that case no bars are drawn and the denied image is
        ' shown in place of the chart.
        Dim Versione As Boolean
        '--
        Dim GiornoDellaSettimana As Byte
        ' Only the hour and minute of these values are used for position. The full values are
        ' compared only in the midnight test below.
        Dim OraInizio As DateTime
        Dim OraFine As DateTime
        '--
        Dim LimiteSuccessivo As Long
        Dim LimiteMinimoGrafico As Long 'Limite minimo grafico 00:15
        Dim FattoreConversione As Double 'Fattore di conversione dati --> finestra
        '--
        Dim TempoInCalcolo1 As Single
        ' Each first holds minutes since midnight and is then overwritten with the pixel row, so
        ' the same variable carries two units in turn.
        Dim TempoInCalcolo2 As Single
        ' These three fix the horizontal layout, in pixels: a left margin, the step between
        ' weekday columns, and the width of one bar.
        Dim PuntiPerRiservatoIniziale1 As Integer
        Dim PuntiPerRiservatoIniziale2 As Integer
        Dim PuntiPerRiservatoGiorni As Integer
        '--
        Dim XIniziale1 As Long
        ' The corners of one bar, recomputed for every row read.
        Dim YIniziale1 As Long
        Dim XFinale1 As Long
        Dim YFinale1 As Long
        '--
        Dim SP As New StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        sqlConnessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' If Open fails, the method does nothing else, so the picture box keeps whatever chart it
        ' showed before.
        Try
            sqlConnessione.Open()

        Catch excettore As Exception
            '--
            downError = True
            '--
            Dim messaggio As String = excettore.Message

        End Try
        '--
        If downError = False Then
            '--
            LimiteMinimoGrafico = 15
            ' Lower edge of the chart band; a period ending at midnight reaches this row.
            LimiteSuccessivo = 83
            '--
            PuntiPerRiservatoIniziale1 = 43
            PuntiPerRiservatoGiorni = 22
            ' With 43, 22 and 11, weekday d spans x = 43 + (d - 1) * 22 to that value plus 11. So
            ' day 1 covers 43 to 54, and day 7 covers 175 to 186.
            PuntiPerRiservatoIniziale2 = 11
            '--
            FattoreConversione = (LimiteSuccessivo - LimiteMinimoGrafico) / (24 * 60)
            '--
            StringaSQL = "Select GiornoDellaSettimana, OraInizio, OraFine"
            ' Reads every period of one coverage of one contract. Each row gives the weekday and
            ' the start and end times.
            StringaSQL &= " from ContrattiTipiCoperturaPeriodi"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDContratto = @SIDContratto"
            StringaSQL &= "   and SIDCopertura = @SIDCopertura"
            ' Rows come by weekday and start time. Where periods overlap, later bars are drawn
            ' over earlier ones.
            StringaSQL &= " order by GiornoDellaSettimana, OraInizio"
            '--
            sqlComando = New SqlCommand(StringaSQL, sqlConnessione)
            ' The three GUIDs are passed as strings rather than as Guid values.
            sqlComando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            sqlComando.Parameters.AddWithValue("@SIDContratto", Contratto.ToString)
            sqlComando.Parameters.AddWithValue("@SIDCopertura", Copertura.ToString)
            '--
            Try
                sqlLettore = sqlComando.ExecuteReader
            Catch excettore As Exception
                '--
                Versione = True
                '--
                Dim messaggio As String = excettore.Message

            End Try

            ' A failed read locks the coverage selector and shows the access-denied chart instead
            ' of bars.
            If Versione = False Then

                'Inizializza il grafico
                Dim ImmaginePrecedente As Image = Me.PictureBoxGrafico.Image
                ' Each redraw starts from a fresh clone of the hidden background, so bars from an
                ' earlier contract or coverage never remain.
                Me.PictureBoxGrafico.Image = DirectCast(Me.PictureBoxGraficoNascosto.Image.Clone, System.Drawing.Image)
                ' The old image is disposed only after the new one is assigned, so the picture box
                ' never holds a disposed image.
                If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()
                '--
                '--
                With sqlLettore
                    '--
                    If .HasRows = True Then
                        '--
                        While .Read
                            '--
                            GiornoDellaSettimana = .GetByte(0)
                            ' GetByte and GetDateTime need tinyint and date/time columns. A
                            ' different type raises InvalidCastException here, outside any Try.
                            OraInizio = .GetDateTime(1)
                            OraFine = .GetDateTime(2)
                            '--
                            TempoInCalcolo1 = OraInizio.Hour * 60 + OraInizio.Minute
                            '--
                            TempoInCalcolo2 = (OraFine.Hour * 60 + OraFine.Minute)
                            ' An end of 00:00 is read as the end of the day (1440 minutes)
                            ' whenever the stored end differs from the start as a full DateTime,
                            ' date part included. Only an end equal to the start stays 0, maps to
                            ' the top of the band, and the rectangle runs from the start upward.
                            If OraFine <> OraInizio And TempoInCalcolo2 = 0 Then
                                ' 1439 + 1 is 1440, the minute count of a whole day, which maps to
                                ' row 83.
                                TempoInCalcolo2 = 1439 + 1
                            End If
                            '--
                            TempoInCalcolo1 = TempoInCalcolo1 * FattoreConversione + LimiteMinimoGrafico
                            ' Worked example: 12:00 gives 720 * 0.04722 + 15 = 49, and 1440 gives
                            ' 68 + 15 = 83, the bottom edge of the band.
                            TempoInCalcolo2 = TempoInCalcolo2 * FattoreConversione + LimiteMinimoGrafico
                            '--
                            XIniziale1 = PuntiPerRiservatoIniziale1 + (GiornoDellaSettimana - 1) * PuntiPerRiservatoGiorni
                            ' CLng rounds to the nearest whole number, with halves going to the
                            ' even one. So 08:30 (510 minutes, 39.08) lands on row 39.
                            YIniziale1 = CLng(TempoInCalcolo1)
                            ' The right edge is the left edge plus 11. For example, day 2 runs
                            ' from 65 to 76.
                            XFinale1 = PuntiPerRiservatoIniziale1 + (GiornoDellaSettimana - 1) * PuntiPerRiservatoGiorni + PuntiPerRiservatoIniziale2
                            ' Worked case: day 2, 08:30 to 12:00, gives a rectangle from (65, 39)
                            ' to (76, 49), with a black outline and a magenta fill.
                            YFinale1 = CLng(TempoInCalcolo2)
                            '--
                            Call DisegnaRettangolo(Me.PictureBoxGrafico.Image, XIniziale1, YIniziale1, XFinale1, YFinale1, Color.Magenta, Color.Black)
                            '--
                        End While
                        '--
                    End If
                    '--
                    .Close()

                End With

            Else

                Me.ImageComboTipiCopertura.Enabled = False
                '--
                Me.PictureBoxGrafico.Image = DirectCast(Me.PictureBoxGraficoNascostoVietato.Image.Clone, System.Drawing.Image)
                '--

            End If
            '--
            sqlConnessione.Close()
            '--
        End If
        '--

    End Sub
    '--
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByRef ColoreInterno As System.Drawing.Color, ByRef ColoreEsterno As System.Drawing.Color)

        ' The loops below paint pixels directly on the bitmap. Every coordinate must lie inside
        ' it, or SetPixel raises an exception.
        Dim YDisegno As Long
        Dim XDisegno As Long
        Dim PiccoloCalcolo As Long
        ' These hold the lower and higher bound when the corners are given in reverse order,
        ' because a For loop with a positive step does nothing when the start is above the end.
        Dim GrandeCalcolo As Long

        ' The four branches differ only in which end each loop starts from, so swapped corners
        ' draw the same rectangle.
        If y1 < y2 Then

            ' Both ends are inclusive, so a bar from row 39 to row 49 covers 11 rows.
            For YDisegno = y1 To y2
                If x1 < x2 Then

                    For XDisegno = x1 To x2
                        ' The border is one pixel wide: any pixel in the first or last column, or
                        ' in the first or last row, gets ColoreEsterno, and all the others get
                        ' ColoreInterno.
                        If XDisegno = x1 Or XDisegno = x2 Then
                            '--
                            SupportoGrafico.SetPixel(CInt(XDisegno), CInt(YDisegno), ColoreEsterno)
                            '--
                        ElseIf YDisegno = y1 Or YDisegno = y2 Then
                            '--
                            SupportoGrafico.SetPixel(CInt(XDisegno), CInt(YDisegno), ColoreEsterno)
                            '--
                        Else
                            '--
                            SupportoGrafico.SetPixel(CInt(XDisegno), CInt(YDisegno), ColoreInterno)
                            '--
                        End If

                    Next
                    '--
                Else
                    '--
                    PiccoloCalcolo = x2
                    ' Only the loop order is reversed here. The border test still compares against
                    ' x1 and x2, so the result is the same as in the branch above.
                    GrandeCalcolo = x1
                    '--
                    For XDisegno = PiccoloCalcolo To GrandeCalcolo
                        '--
                        If XDisegno = x1 Or XDisegno = x2 Then
                            '--
                            SupportoGrafico.SetPixel(CInt(XDisegno), CInt(YDisegno), ColoreEsterno)
                            '--
                        ElseIf YDisegno = y1 Or YDisegno = y2 Then
                            '--
                            SupportoGrafico.SetPixel(CInt(XDisegno), CInt(YDisegno), ColoreEsterno)
                            '--
                        Else
                            '--
                            SupportoGrafico.SetPixel(CInt(XDisegno), CInt(YDisegno), ColoreInterno)
                            '--
                        End If

                    Next

                End If
            Next

        Else

            ' When y1 equals y2 this branch draws a single row, and every pixel in it is border.
            PiccoloCalcolo = y2
            GrandeCalcolo = y1
            ' The bounds of a VB For loop are evaluated once, at its start. Reusing PiccoloCalcolo
            ' and GrandeCalcolo for x below therefore does not change how many rows this loop
            ' runs.
            For YDisegno = PiccoloCalcolo To GrandeCalcolo
                If x1 < x2 Then

                    For XDisegno = x1 To x2
                        ' Here y1 is the bottom row and y2 the top row. The test with Or still
                        ' marks both of them as border.
                        If XDisegno = x1 Or XDisegno = x2 Then
                            '--
                            SupportoGrafico.SetPixel(CInt(XDisegno), CInt(YDisegno), ColoreEsterno)
                            '--
                        ElseIf YDisegno = y1 Or YDisegno = y2 Then
                            '--
                            SupportoGrafico.SetPixel(CInt(XDisegno), CInt(YDisegno), ColoreEsterno)
                            '--
                        Else
                            '--
                            SupportoGrafico.SetPixel(CInt(XDisegno), CInt(YDisegno), ColoreInterno)
                            '--
                        End If

                    Next
                    '--
                Else
                    '--
                    PiccoloCalcolo = x2
                    GrandeCalcolo = x1
                    ' Same pixel rule as the other three branches. Only the direction in which the
                    ' rows and columns are walked differs.
                    For XDisegno = PiccoloCalcolo To GrandeCalcolo
                        '--
                        If XDisegno = x1 Or XDisegno = x2 Then
                            '--
                            SupportoGrafico.SetPixel(CInt(XDisegno), CInt(YDisegno), ColoreEsterno)
                            '--
                        ElseIf YDisegno = y1 Or YDisegno = y2 Then
                            '--
                            SupportoGrafico.SetPixel(CInt(XDisegno), CInt(YDisegno), ColoreEsterno)
                            '--
                        Else
                            '--
                            SupportoGrafico.SetPixel(CInt(XDisegno), CInt(YDisegno), ColoreInterno)
                            '--
                        End If

                    Next

                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Left empty. All loading that depends on the contract happens in SelectedIndexChanged below.
    ''' </summary>
    Private Sub ImageComboContratti_Load(sender As Object, e As System.EventArgs) Handles ImageComboContratti.Load

    End Sub

    ''' <summary>
    ''' Reloads the contract status, its priorities, its coverages and the weekly chart each time
    ''' the user picks a contract.
    ''' </summary>
    Private Sub ImageComboContratti_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ImageComboContratti.SelectedIndexChanged

        Dim sqlConnessione As SqlConnection
        Dim sqlComando As SqlCommand
        ' One connection runs the queries below in turn. Each reader is closed before the next
        ' ExecuteReader, because a SqlConnection serves one open reader at a time unless multiple
        ' active result sets are enabled.
        Dim sqlLettore As SqlDataReader
        '--
        Dim downError As Boolean
        ' Set by a failed ExecuteReader. The coverage steps near the end run only while it is
        ' still False.
        Dim Versione As Boolean
        '--
        Dim i As Integer
        '--
        Dim SIDPrioritàSmistamento As Guid
        ' These hold the SID of each priority or coverage that is listed, so item tags get them
        ' while SIDPriorità and SIDCopertura keep the GUID_SISTEMA rows.
        Dim SIDCoperturaSmistamento As Guid
        '--
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem
        '--
        If FinestraInCaricamento = False Then
            '--
            Me.SIDContratto = Me.ImageComboContratti.SelectedItem.Tag
            '--
            Me.ImageComboTipiPriorità.Clear()
            ' Both dependent combos are emptied and enabled again before any query, which lifts a
            ' lock left by an earlier failure.
            Me.ImageComboTipiCopertura.Clear()
            '--
            Me.ImageComboTipiPriorità.Enabled = True
            Me.ImageComboTipiCopertura.Enabled = True
            '--
            sqlConnessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, Me.NomeDataBase_internal))

            Try
                ' If Open fails, downError sends control to the final Else, where the contract is
                ' restored and locked.
                sqlConnessione.Open()

            Catch excettore As Exception
                '--
                downError = True
                '--
                Dim messaggio As String = excettore.Message

            End Try
            '--
            If downError = False Then
                '--
                StringaSQL = "Select TipoContratto, DataScadenzaContratto, NumeroTicketUsati, NumeroTicketMax"
                ' Kind, expiry and ticket counters of the chosen contract feed the status label
                ' below.
                StringaSQL &= " from Contratti"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDContratto = @SIDContratto"
                '--
                sqlComando = New SqlCommand(StringaSQL, sqlConnessione)
                ' SIDs are passed as text, as in DisegnaGrafico.
                sqlComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                sqlComando.Parameters.AddWithValue("@SIDContratto", SIDContratto.ToString)
                '--
                Try
                    sqlLettore = sqlComando.ExecuteReader
                Catch excettore As Exception
                    '--
                    Versione = True
                    '--
                    Dim messaggio As String = excettore.Message

                End Try
                '--
                If Versione = False Then
                    '--
                    With sqlLettore
                        '--
                        If .HasRows = True Then
                            '--
                            .Read()
                            '--
                            'Classifica i dati letti
                            Me.TipoContratto = .GetByte(0)
                            Me.DataScadenzaContratto = .GetDateTime(1)
                            Me.NumeroTicketUsati = .GetInt32(2)
                            ' Columns must be tinyint, a date/time type, int and int. Another type
                            ' raises InvalidCastException outside any Try. With no row, the label
                            ' and these fields keep their earlier values.
                            Me.NumeroTicketMax = .GetInt32(3)
                            '--
                            If Me.TipoContratto = 0 Then 'Contratto senza scadenza
                                '--
                                Me.LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                                ' Black is set again, because an earlier contract may have turned
                                ' the label red.
                                Me.LabelTipoContratto.ForeColor = Color.Black
                                '--

                            End If
                            ' Only the date part of the expiry is compared with today, so a
                            ' contract that expires today still shows as active.
                            If Me.TipoContratto = 1 Then 'Contratto con scadenza temporale
                                '--
                                If Me.DataScadenzaContratto.Date < Date.Today Then
                                    '--
                                    Me.LabelTipoContratto.Text = My.Resources.Contratto_scaduto_il & " " & Format(Me.DataScadenzaContratto, Me.FormatoDataOraLunga_internal)
                                    '--
                                    Me.LabelTipoContratto.ForeColor = Color.Red
                                    '--
                                Else
                                    '--
                                    Me.LabelTipoContratto.Text = My.Resources.Contratto_attivo_Scade_il & " " & Format(Me.DataScadenzaContratto, Me.FormatoDataOraLunga_internal)
                                    '--
                                    Me.LabelTipoContratto.ForeColor = Color.Black
                                    '--
                                End If

                            End If
                            ' Example: 10 used of 10 gives the red "tickets finished" text, while
                            ' 3 used of 10 gives the black text with 3 and 10. Kinds other than 0,
                            ' 1 and 2 leave the label unchanged.
                            If Me.TipoContratto = 2 Then 'Contratto a consumo
                                '--
                                If Me.NumeroTicketUsati >= Me.NumeroTicketMax Then
                                    '--
                                    Me.LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto_ticket_assistenza_terminati
                                    '--
                                    Me.LabelTipoContratto.ForeColor = Color.Red
                                    '--
                                Else
                                    '--
                                    Me.LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_usati & " " & Me.NumeroTicketUsati & " " & My.Resources.ticket_su & " " & Me.NumeroTicketMax
                                    '--
                                    Me.LabelTipoContratto.ForeColor = Color.Black
                                    '--
                                End If
                                '--

                            End If
                            '--

                        End If
                        '--
                        .Close()
                    End With

                Else
                    '--
                    RipristinaContrattoIniziale()
                    '--
                    Me.ImageComboTipiPriorità.Clear()
                    ' After a failed contract query, the priority combo holds only the denied
                    ' item. Its tag is the restored initial priority SID, so the stored value does
                    ' not change.
                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = Me.SIDPriorità
                    Me.ImageComboTipiPriorità.AddItem(ImageControlItem)
                    Me.ImageComboTipiPriorità.SelectedIndex = 0
                    Me.ImageComboTipiPriorità.Enabled = False
                    '--
                    Me.ImageComboTipiCopertura.Clear()
                    ' The coverage combo gets the same treatment, tagged with the initial coverage
                    ' SID.
                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                    ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = Me.SIDCopertura
                    Me.ImageComboTipiCopertura.AddItem(ImageControlItem)
                    Me.ImageComboTipiCopertura.SelectedIndex = 0
                    Me.ImageComboTipiCopertura.Enabled = False
                    '--
                End If
                '--
                If Versione = False Then
                    '--
                    StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    ' The GUID_SISTEMA priority is fetched on its own, so that it is added before
                    ' the ordered list and sits at index 0.
                    StringaSQL &= " from ContrattiTipiPriorità"
                    StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL &= "   and SIDContratto = @SIDContratto"
                    StringaSQL &= "   and SIDPriorità = @SIDSistema"
                    '--
                    sqlComando = New SqlCommand(StringaSQL, sqlConnessione)
                    sqlComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    sqlComando.Parameters.AddWithValue("@SIDContratto", SIDContratto.ToString)
                    sqlComando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA.ToString)
                    '--
                    Try
                        sqlLettore = sqlComando.ExecuteReader
                    Catch excettore As Exception
                        '--
                        Versione = True
                        '--
                        Dim messaggio As String = excettore.Message

                    End Try
                    '--
                    If Versione = False Then
                        '--
                        With sqlLettore
                            '--
                            If .HasRows = True Then
                                '--
                                .Read()
                                '--
                                Me.SIDPriorità = .GetGuid(0)
                                ' GetInt16 needs smallint minute columns, as in the priority
                                ' handler.
                                Me.DescrizionePriorità = Trim(.GetString(1))
                                '--
                                Me.MinutiResponse = .GetInt16(2)
                                Me.MinutiFix = .GetInt16(3)
                                '--
                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                ' The item is added but not selected here. Index 0 is selected
                                ' once, after all loading.
                                ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_PRIORITA)
                                ImageControlItem.Text = Me.DescrizionePriorità
                                ImageControlItem.Tag = Me.SIDPriorità
                                Me.ImageComboTipiPriorità.AddItem(ImageControlItem)
                                '--
                            End If
                            '--
                            .Close()
                        End With
                        '--
                    Else
                        '--
                        Me.SIDContratto = Me.SIDContrattoIniziale
                        Me.SIDPriorità = Me.SIDPrioritàIniziale
                        Me.SIDCopertura = Me.SIDCoperturaIniziale
                        '--
                        Me.FinestraInCaricamento = True
                        ' The initial contract is reselected with the flag raised, so this handler
                        ' does not run again and repeat the queries.
                        For i = 0 To Me.ImageComboContratti.Items.Count - 1
                            ' Tag is an Object, so the comparison goes through the text form of
                            ' the GUID. If no item matches, the selection is left as it is; if
                            ' several match, the last one wins.
                            If Me.ImageComboContratti.Items(i).Tag.ToString = Me.SIDContratto.ToString Then
                                '--
                                Me.ImageComboContratti.SelectedIndex = i
                                '--
                            End If
                        Next
                        Me.FinestraInCaricamento = False
                        '--
                        Me.ImageComboTipiPriorità.Clear()
                        ' Cleared first, so the denied item replaces any priority already listed.
                        ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                        ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDPriorità
                        Me.ImageComboTipiPriorità.AddItem(ImageControlItem)
                        Me.ImageComboTipiPriorità.Enabled = False
                        '--
                        Me.MinutiResponse = 0
                        ' The minutes are reset so that no minutes from another contract remain.
                        Me.MinutiFix = 0
                        '--
                        Me.ImageComboTipiCopertura.Clear()
                        ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                        ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDCopertura
                        Me.ImageComboTipiCopertura.AddItem(ImageControlItem)
                        ' The contract combo is also locked below, so the user cannot move to
                        ' another contract after a denied read.
                        Me.ImageComboTipiCopertura.Enabled = False
                        '--
                        Me.ImageComboContratti.Enabled = False
                        '--
                    End If
                    '--
                    StringaSQL = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiFix"
                    ' The other priorities, ordered by description. The query excludes
                    ' GUID_SISTEMA, so the priority already at index 0 is not listed twice.
                    StringaSQL &= " from ContrattiTipiPriorità"
                    StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL &= "   and SIDContratto = @SIDContratto"
                    StringaSQL &= "   and SIDPriorità <> @SIDSistema"
                    StringaSQL &= " order by DescrizionePriorità"
                    '--
                    sqlComando = New SqlCommand(StringaSQL, sqlConnessione)
                    sqlComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    sqlComando.Parameters.AddWithValue("@SIDContratto", SIDContratto.ToString)
                    sqlComando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA.ToString)
                    '--
                    Try
                        sqlLettore = sqlComando.ExecuteReader
                    Catch excettore As Exception
                        '--
                        Versione = True
                        '--
                        Dim messaggio As String = excettore.Message

                    End Try

                    If Versione = False Then
                        '--
                        With sqlLettore
                            '--
                            If .HasRows = True Then
                                '--
                                While .Read()
                                    '--
                                    SIDPrioritàSmistamento = .GetGuid(0)
                                    ' DescrizionePriorità is overwritten on each row, so after the
                                    ' loop it holds the last listed description, not the
                                    ' GUID_SISTEMA one.
                                    DescrizionePriorità = Trim(.GetString(1))
                                    '--
                                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                    ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_PRIORITA)
                                    ImageControlItem.Text = Me.DescrizionePriorità
                                    ImageControlItem.Tag = SIDPrioritàSmistamento
                                    ' Each tag is the row's own SID, while SIDPriorità still holds
                                    ' the GUID_SISTEMA priority.
                                    Me.ImageComboTipiPriorità.AddItem(ImageControlItem)
                                    '--
                                End While
                                '--
                            End If
                            '--
                            .Close()
                        End With
                        '--
                    Else
                        '--
                        Me.SIDContratto = Me.SIDContrattoIniziale
                        Me.SIDPriorità = Me.SIDPrioritàIniziale
                        Me.SIDCopertura = Me.SIDCoperturaIniziale
                        '--
                        Me.FinestraInCaricamento = True
                        For i = 0 To Me.ImageComboContratti.Items.Count - 1
                            If Me.ImageComboContratti.Items(i).Tag.ToString = Me.SIDContratto.ToString Then
                                '--
                                Me.ImageComboContratti.SelectedIndex = i
                                '--
                            End If
                        Next
                        Me.FinestraInCaricamento = False
                        '--
                        Me.ImageComboTipiPriorità.Clear()
                        ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                        ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDPriorità
                        Me.ImageComboTipiPriorità.AddItem(ImageControlItem)
                        Me.ImageComboTipiPriorità.Enabled = False
                        '--
                        Me.MinutiResponse = 0
                        Me.MinutiFix = 0
                        '--
                        Me.ImageComboTipiCopertura.Clear()
                        ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                        ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDCopertura
                        Me.ImageComboTipiCopertura.AddItem(ImageControlItem)
                        Me.ImageComboTipiCopertura.Enabled = False
                        '--
                        Me.ImageComboContratti.Enabled = False
                        '--
                    End If
                    '--
                End If
                '--
                If Versione = False Then
                    '--
                    Me.LabelMinutiResponse1.Text = Me.MinutiResponse
                    ' The labels show the minutes of the GUID_SISTEMA priority. If that row was
                    ' missing, they show whatever MinutiResponse and MinutiFix held before.
                    Me.LabelMinutiFix1.Text = Me.MinutiFix
                    '--
                    StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                    ' Coverage loading mirrors priority loading: the GUID_SISTEMA coverage comes
                    ' first, then the others.
                    StringaSQL &= " from ContrattiTipiCopertura"
                    StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL &= "   and SIDContratto = @SIDContratto"
                    StringaSQL &= "   and SIDCopertura = @SIDSistema"
                    '--
                    sqlComando = New SqlCommand(StringaSQL, sqlConnessione)
                    sqlComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    sqlComando.Parameters.AddWithValue("@SIDContratto", SIDContratto.ToString)
                    sqlComando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA.ToString)
                    '--
                    Try
                        sqlLettore = sqlComando.ExecuteReader
                    Catch excettore As Exception
                        '--
                        Versione = True
                        '--
                        Dim messaggio As String = excettore.Message

                    End Try
                    '--
                    If Versione = False Then
                        '--
                        With sqlLettore
                            '--
                            If .HasRows = True Then
                                '--
                                .Read()
                                '--
                                Me.SIDCopertura = .GetGuid(0)
                                ' SIDCopertura becomes the GUID_SISTEMA coverage. The chart below
                                ' is drawn for it.
                                Me.DescrizioneCopertura = Trim(.GetString(1))
                                '--
                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_COPERTURA)
                                ImageControlItem.Text = Me.DescrizioneCopertura
                                ImageControlItem.Tag = Me.SIDCopertura
                                ' The chart is redrawn here only when a GUID_SISTEMA coverage row
                                ' exists for this contract.
                                Me.ImageComboTipiCopertura.AddItem(ImageControlItem)
                                '--
                                Call DisegnaGrafico(Me.SIDOrganizzazione, SIDContratto, SIDCopertura)
                                '--
                            End If
                            '--
                            .Close()
                        End With
                        '--
                    Else
                        '--
                        Me.SIDContratto = Me.SIDContrattoIniziale
                        Me.SIDPriorità = Me.SIDPrioritàIniziale
                        Me.SIDCopertura = Me.SIDCoperturaIniziale
                        '--
                        Me.FinestraInCaricamento = True
                        For i = 0 To Me.ImageComboContratti.Items.Count - 1
                            If Me.ImageComboContratti.Items(i).Tag.ToString = Me.SIDContratto.ToString Then
                                '--
                                Me.ImageComboContratti.SelectedIndex = i
                                '--
                            End If
                        Next
                        Me.FinestraInCaricamento = False
                        '--
                        Me.ImageComboTipiPriorità.Clear()
                        ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                        ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDPriorità
                        Me.ImageComboTipiPriorità.AddItem(ImageControlItem)
                        Me.ImageComboTipiPriorità.Enabled = False
                        '--
                        Me.MinutiResponse = 0
                        Me.MinutiFix = 0
                        '--
                        Me.ImageComboTipiCopertura.Clear()
                        ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                        ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDCopertura
                        Me.ImageComboTipiCopertura.AddItem(ImageControlItem)
                        Me.ImageComboTipiCopertura.Enabled = False
                        '--
                        Me.ImageComboContratti.Enabled = False
                        '--
                    End If
                    '--
                    StringaSQL = "Select SIDCopertura, DescrizioneCopertura"
                    StringaSQL &= " from ContrattiTipiCopertura"
                    StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL &= "   and SIDContratto = @SIDContratto"
                    ' Excludes GUID_SISTEMA, which is already at index 0, and sorts the rest by
                    ' description.
                    StringaSQL &= "   and SIDCopertura <> @SIDSistema"
                    StringaSQL &= " order by DescrizioneCopertura"
                    '--
                    sqlComando = New SqlCommand(StringaSQL, sqlConnessione)
                    sqlComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    sqlComando.Parameters.AddWithValue("@SIDContratto", SIDContratto.ToString)
                    sqlComando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA.ToString)
                    '--
                    Try
                        sqlLettore = sqlComando.ExecuteReader
                    Catch excettore As Exception
                        '--
                        Versione = True
                        '--
                        Dim messaggio As String = excettore.Message

                    End Try

                    If Versione = False Then
                        '--
                        With sqlLettore
                            '--
                            If .HasRows = True Then
                                '--
                                While .Read()
                                    '--
                                    SIDCoperturaSmistamento = .GetGuid(0)
                                    ' As with priorities, this field ends up holding the last
                                    ' listed coverage description.
                                    DescrizioneCopertura = Trim(.GetString(1))
                                    '--
                                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                    ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_COPERTURA)
                                    ImageControlItem.Text = Me.DescrizioneCopertura
                                    ImageControlItem.Tag = SIDCoperturaSmistamento
                                    ' The tag carries the row SID. SIDCopertura keeps the
                                    ' GUID_SISTEMA coverage until the user picks another.
                                    Me.ImageComboTipiCopertura.AddItem(ImageControlItem)
                                    '--
                                End While
                                '--
                            End If
                            '--
                            .Close()
                        End With
                        '--
                    Else
                        '--
                        Me.SIDContratto = Me.SIDContrattoIniziale
                        Me.SIDPriorità = Me.SIDPrioritàIniziale
                        Me.SIDCopertura = Me.SIDCoperturaIniziale
                        '--
                        Me.FinestraInCaricamento = True
                        For i = 0 To Me.ImageComboContratti.Items.Count - 1
                            If Me.ImageComboContratti.Items(i).Tag.ToString = Me.SIDContratto.ToString Then
                                '--
                                Me.ImageComboContratti.SelectedIndex = i
                                '--
                            End If
                        Next
                        Me.FinestraInCaricamento = False
                        '--
                        Me.ImageComboTipiPriorità.Clear()
                        ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                        ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDPriorità
                        Me.ImageComboTipiPriorità.AddItem(ImageControlItem)
                        Me.ImageComboTipiPriorità.Enabled = False
                        '--
                        Me.MinutiResponse = 0
                        Me.MinutiFix = 0
                        '--
                        Me.ImageComboTipiCopertura.Clear()
                        ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                        ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                        ImageControlItem.Tag = Me.SIDCopertura
                        Me.ImageComboTipiCopertura.AddItem(ImageControlItem)
                        Me.ImageComboTipiCopertura.Enabled = False
                        '--
                        Me.ImageComboContratti.Enabled = False
                        '--
                    End If
                    '--
                End If
                '--
                sqlConnessione.Close()
                '--
            Else
                '--
                RipristinaContrattoIniziale()
                '--
                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                ' The two combos were already cleared above, so after a failed Open each one holds
                ' only its denied item.
                ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageControlItem.Tag = Me.SIDPriorità
                Me.ImageComboTipiPriorità.AddItem(ImageControlItem)
                Me.ImageComboTipiPriorità.Enabled = False
                '--
                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageControlItem.Tag = Me.SIDCopertura
                Me.ImageComboTipiCopertura.AddItem(ImageControlItem)
                Me.ImageComboTipiCopertura.Enabled = False
                '--
            End If
            '--
            'STAMPA PRIORITA' E COPERTURA HARDWARE STANDARD
            Me.ImageComboTipiPriorità.SelectedIndex = 0
            ' FinestraInCaricamento is False at this point, so any SelectedIndexChanged raised by
            ' these two selections passes the handlers' guard. The priority and coverage handlers
            ' may then read the minutes again and redraw the chart.
            Me.ImageComboTipiCopertura.SelectedIndex = 0
            '--
            Call ModificaValori()
            '--
        End If
        '--

    End Sub

    ''' <summary>
    ''' Restores the loaded contract, priority and coverage SIDs and shows the denied contract item,
    ''' locked, after a failed contract lookup or connection.
    ''' </summary>
    Private Sub RipristinaContrattoIniziale()
        ' The local variable has the same name as the item type, so the full type name is used
        ' when creating items.
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem

        Me.SIDContratto = Me.SIDContrattoIniziale
        Me.SIDPriorità = Me.SIDPrioritàIniziale
        ' All three SIDs return to the values captured as initial, and the denied items below
        ' carry them as tags.
        Me.SIDCopertura = Me.SIDCoperturaIniziale
        '--
        Me.LabelTipoContratto.Text = My.Resources.ACCESSO_NEGATO
        ' The red access-denied text replaces the contract status line.
        Me.LabelTipoContratto.ForeColor = Color.Red
        '--
        ImageControlItem = New LanleRix.ImageControls.ImageControlItem
        ImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images.Item(Me.Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
        ImageControlItem.Tag = Me.SIDContratto
        ' The item is appended to the existing contracts rather than replacing them. Its tag is
        ' the initial contract SID, so the saved value does not change.
        Me.ImageComboContratti.AddItem(ImageControlItem)
        ' Like the restore loops, this SelectedIndex change is made with
        ' FinestraInCaricamento raised.
        Me.FinestraInCaricamento = True
        ' Count - 1 selects the item just appended.
        Me.ImageComboContratti.SelectedIndex = Me.ImageComboContratti.Items.Count - 1
        Me.FinestraInCaricamento = False
        ' Locked after the selection, so the user cannot choose another contract that could fail
        ' the same way.
        Me.ImageComboContratti.Enabled = False
    End Sub
    '--
    Private Sub ModificaValori()

        ' While the control is being filled from code, the extended string is not recomputed and
        ' no event reaches the host.
        If Me.FinestraInCaricamento = False Then
            '--
            StringaHardwareEstesa = CalcolaStringaHardwareEstesa()
            '--
            RaiseEvent ValoriModificati()
            '--
        End If
        '--

    End Sub
    '--

End Class
