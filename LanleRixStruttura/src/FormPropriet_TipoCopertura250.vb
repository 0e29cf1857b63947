''' <summary>
''' A modal dialog that shows the weekly time periods of one coverage of a contract, one day at a
''' time. ShowDialogConDati stores the connection data and the three identifiers in fields; every
''' query, and the period dialog opened by Aggiungi, reads them from there. Choosing a day, by radio
''' button or by clicking the chart, sets GiornoSelezionato_internal and then always runs three
''' steps in order: CancellaGrafico puts back a fresh copy of the blank chart, DisegnaGrafico paints
''' the day highlight and every stored period onto that copy, and RefreshLista lists the day's
''' periods. Deleting reads the selected list line back into start and end times, calls the
''' stored-procedure wrapper, and then repeats the same three steps.
''' </summary>
Public Class FormProprietàTipoCopertura250
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Connection settings and record keys stored by ShowDialogConDati. Every SqlConnection and
    ''' SqlCommand in the form is built from them, so they must be set before the dialog is shown.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private SIDOrganizzazione_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDCopertura_internal As Guid
    ''' <summary>
    ''' The selected day as 1 (Monday) to 7 (Sunday), written only by the radio-button handlers. It
    ''' stays 0 until one of them runs.
    ''' </summary>
    Private GiornoSelezionato_internal As Byte
    ''' <summary>
    ''' Chart x-coordinates of the day bands, 64 px apart like PixelSpaziatura in DisegnaGrafico.
    ''' For example, 51 + 7 * 64 = 499. PictureBoxGrafico_MouseDown turns a click into a day using
    ''' INIZIO_LUNEDI, INIZIO_MARTEDI, INIZIO_GIOVEDI and INIZIO_SABATO, plus the matching literal
    ''' values.
    ''' </summary>
    Private Const INIZIO_LUNEDI As Short = 43
    Private Const INIZIO_LUNEDI_VERO As Short = 51
    Private Const INIZIO_MARTEDI As Short = 115
    Private Const INIZIO_MERCOLEDI As Short = 179
    Private Const INIZIO_GIOVEDI As Short = 243
    Private Const INIZIO_VENERDI As Short = 307
    Private Const INIZIO_SABATO As Short = 371
    Private Const INIZIO_DOMENICA As Short = 435
    Private Const FINE_DOMENICA_VERA As Short = 499
    Private Const FINE_DOMENICA As Short = 505

    ''' <summary>
    ''' The fields are filled before ShowDialog because the Load and day handlers that run while the
    ''' dialog is open read them. The call returns only after the dialog closes.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String,
                                 ByVal NomeDataBase As String,
                                 ByVal ConnectionTimeOut As Short,
                                 ByVal SIDOrganizzazione As Guid,
                                 ByVal SIDContratto As Guid,
                                 ByVal SIDCopertura As Guid)

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDContratto_internal = SIDContratto
        SIDCopertura_internal = SIDCopertura

        Me.ShowDialog()

    End Sub

    Private Sub ButtonChiudi_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the control texts, colours, tab order and horizontal position once, before the form is
    ''' first displayed. Nothing here reads the database.
    ''' </summary>
    Private Sub FormProprietàTipoCopertura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim NumeroTabIndex As Integer

        GlobalizzaControlli()

        'necessario per evitare che assumano un altro colore a fuoco preso
        RadioButtonLunedì.BackColor = Drawing.SystemColors.Control
        RadioButtonMartedì.BackColor = Drawing.SystemColors.Control
        RadioButtonMercoledì.BackColor = Drawing.SystemColors.Control
        RadioButtonGiovedì.BackColor = Drawing.SystemColors.Control
        RadioButtonVenerdì.BackColor = Drawing.SystemColors.Control
        RadioButtonSabato.BackColor = Drawing.SystemColors.Control
        RadioButtonDomenica.BackColor = Drawing.SystemColors.Control

        ' Tab order follows the layout: the seven days from Monday to Sunday, then the list, then
        ' the buttons.
        NumeroTabIndex = 0
        RadioButtonLunedì.TabIndex = NumeroTabIndex : NumeroTabIndex += 1
        RadioButtonMartedì.TabIndex = NumeroTabIndex : NumeroTabIndex += 1
        RadioButtonMercoledì.TabIndex = NumeroTabIndex : NumeroTabIndex += 1
        RadioButtonGiovedì.TabIndex = NumeroTabIndex : NumeroTabIndex += 1
        RadioButtonVenerdì.TabIndex = NumeroTabIndex : NumeroTabIndex += 1
        RadioButtonSabato.TabIndex = NumeroTabIndex : NumeroTabIndex += 1
        RadioButtonDomenica.TabIndex = NumeroTabIndex : NumeroTabIndex += 1
        ListBoxPeriodi.TabIndex = NumeroTabIndex : NumeroTabIndex += 1
        ButtonAggiungi.TabIndex = NumeroTabIndex : NumeroTabIndex += 1
        ButtonElimina.TabIndex = NumeroTabIndex : NumeroTabIndex += 1
        ButtonHelp.TabIndex = NumeroTabIndex : NumeroTabIndex += 1
        ButtonChiudi.TabIndex = NumeroTabIndex

        ' Each button moves right by 32 (half of PixelLarghezzaRettangolo), minus half its own
        ' width, plus half the chart's Left. Example: Left 40, Width 51, chart Left 12 gives 40 +
        ' 32 - 25.5 + 6 = 52.5. CInt rounds half to even, so the result is 52.
        RadioButtonLunedì.Left = CInt(RadioButtonLunedì.Left + 32 - CDbl(RadioButtonLunedì.Width / 2) + CDbl(PictureBoxGrafico.Left / 2))
        RadioButtonMartedì.Left = CInt(RadioButtonMartedì.Left + 32 - CDbl(RadioButtonMartedì.Width / 2) + CDbl(PictureBoxGrafico.Left / 2))
        RadioButtonMercoledì.Left = CInt(RadioButtonMercoledì.Left + 32 - CDbl(RadioButtonMercoledì.Width / 2) + CDbl(PictureBoxGrafico.Left / 2))
        RadioButtonGiovedì.Left = CInt(RadioButtonGiovedì.Left + 32 - CDbl(RadioButtonGiovedì.Width / 2) + CDbl(PictureBoxGrafico.Left / 2))
        RadioButtonVenerdì.Left = CInt(RadioButtonVenerdì.Left + 32 - CDbl(RadioButtonVenerdì.Width / 2) + CDbl(PictureBoxGrafico.Left / 2))
        RadioButtonSabato.Left = CInt(RadioButtonSabato.Left + 32 - CDbl(RadioButtonSabato.Width / 2) + CDbl(PictureBoxGrafico.Left / 2))
        RadioButtonDomenica.Left = CInt(RadioButtonDomenica.Left + 32 - CDbl(RadioButtonDomenica.Width / 2) + CDbl(PictureBoxGrafico.Left / 2))

    End Sub

    ''' <summary>
    ''' Control texts come from My.Resources, so they follow the resource culture in effect.
    ''' ButtonHelp is not relabelled here.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_copertura
        Me.ButtonAggiungi.Text = My.Resources.Aggiungi
        Me.ButtonElimina.Text = My.Resources.Elimina
        Me.RadioButtonLunedì.Text = My.Resources.Lunedì
        Me.RadioButtonMartedì.Text = My.Resources.Martedì
        Me.RadioButtonMercoledì.Text = My.Resources.Mercoledì
        Me.RadioButtonGiovedì.Text = My.Resources.Giovedì
        Me.RadioButtonVenerdì.Text = My.Resources.Venerdì
        Me.RadioButtonSabato.Text = My.Resources.Sabato
        Me.RadioButtonDomenica.Text = My.Resources.Domenica
        Me.ButtonChiudi.Text = My.Resources.Chiudi
    End Sub

    ''' <summary>
    ''' DisegnaGrafico writes pixels straight into the displayed image. The template in
    ''' PictureBoxGraficoNascosto is never drawn on; only a clone of it is shown, so each reset
    ''' starts from a blank chart.
    ''' </summary>
    Private Sub CancellaGrafico()
        'riporta il grafico alla forma iniziale (una volta aperto)
        Dim ImmaginePrecedente As Image = Me.PictureBoxGrafico.Image
        ' Clone gives an independent copy, so drawing on it leaves the template unchanged for the
        ' next reset.
        Me.PictureBoxGrafico.Image = Me.PictureBoxGraficoNascosto.Image.Clone
        ' The old image is disposed only when it is not the template itself. Disposing the
        ' template would make every later Clone fail.
        If ImmaginePrecedente IsNot Nothing AndAlso ImmaginePrecedente IsNot Me.PictureBoxGraficoNascosto.Image Then
            ImmaginePrecedente.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Opens its own connection. It paints a striped blue band behind the column of
    ''' GiornoSelezionato, then one magenta rectangle with a black border for each stored period of
    ''' the coverage, across all seven days. The bitmap must be wide and tall enough for every
    ''' coordinate used, because SetPixel throws outside its bounds. For day 7 the band reaches x =
    ''' 67 + 6 * 64 + 32 + 5 = 488. Connection or query errors are shown in a message box and
    ''' nothing more is drawn.
    ''' </summary>
    Private Sub DisegnaGrafico(ByVal GraficoBitmap As Bitmap, ByVal GiornoSelezionato As Integer)
        Dim ComandoSql As SqlClient.SqlCommand
        Dim ReaderGlobale As SqlClient.SqlDataReader = Nothing
        Dim TestoQuery As String = ""
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim loopX As Integer
        Dim loopY As Integer
        Dim Coord1Rect As Long
        Dim Coord2Rect As Long
        Dim Coord3Rect As Long
        Dim Coord4Rect As Long
        Dim GiornoDellaSettimana As Byte
        Dim OraInizio As Date
        Dim OraFine As Date
        Dim Minuti As Single
        Dim OraFineSingleRelativo As Single
        Dim OraInizioSingleRelativoPixel As Single
        Dim OraFineSingleRelativoPixel As Single

        Dim PixelZeroOre As Long
        Dim PixelParametroOreGiorno As Double
        Dim PixelInizio As Integer
        Dim PixelSpaziatura As Integer
        Dim PixelLarghezzaRettangolo As Integer

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim SqlConnection1 As New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            SqlConnection1.Open()
        Catch ex As Exception
            Errore = True
            DescrizioneErrore = ex.Message
        End Try
        If Errore = False Then
            'xxxxxxxxxxxxxxxxxxxxx scala verticale dimensione segnalibri xxxxxxxxxxxxxxxxxxxxxxxxxxxx
            'ogni ora viene divisa in due
            ' Height 0 = 15 ore 
            'Height 335 = 12 ore e 48 minuti
            'quindi la differenza in ore è il parametro partenza-PunoDiPartenza sottratto alla
            'PunoDiArrivo; diviso per 1440 minuti che è un giorno determinerà la percentuale
            '-----------------------------------------------------------------------
            PixelZeroOre = 15
            ' PixelMassimo is 330, so the day runs over 315 px from y = 15 (00:00) to y = 330
            ' (24:00).
            Dim PixelMassimo As Long = 15 + 303 + 12 'altrimenti il prese un'ora in meno 
            PixelInizio = 67
            PixelSpaziatura = 64
            PixelLarghezzaRettangolo = 32

            ' (330 - 15) / 1440 = 0.21875 px per minute. Example: 12:00 is 720 min, which maps to
            ' 157.5 + 15 = 172.5.
            PixelParametroOreGiorno = (PixelMassimo - PixelZeroOre) / 1440

            ' Left and right edges of the selected day's column. Example: day 3 gives 67 + 2 * 64
            ' = 195 and 195 + 32 = 227.
            Coord1Rect = PixelInizio + (GiornoSelezionato - 1) * PixelSpaziatura 'devo partire dal verde (13) o 1
            Coord3Rect = PixelInizio + (GiornoSelezionato - 1) * PixelSpaziatura + PixelLarghezzaRettangolo

            '..........................................
            For loopY = PixelZeroOre To PixelMassimo Step 2
                For loopX = Coord1Rect - 5 To Coord3Rect + 5
                    GraficoBitmap.SetPixel(loopX, loopY, Color.Blue)
                Next
            Next

            ' Reads the periods of every day, not only the selected one, so the chart always shows
            ' the whole week.
            TestoQuery = "Select GiornoDellaSettimana, OraInizio, OraFine"
            TestoQuery = TestoQuery & " from ContrattiTipiCoperturaPeriodi"
            TestoQuery = TestoQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
            TestoQuery = TestoQuery & "   and SIDContratto = @SIDContratto"
            TestoQuery = TestoQuery & "   and SIDCopertura = @SIDCopertura"
            TestoQuery = TestoQuery & " order by GiornoDellaSettimana, OraInizio"

            ComandoSql = New SqlClient.SqlCommand(TestoQuery, SqlConnection1)
            ComandoSql.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione_internal
            ComandoSql.Parameters.Add("@SIDContratto", SqlDbType.UniqueIdentifier).Value = SIDContratto_internal
            ComandoSql.Parameters.Add("@SIDCopertura", SqlDbType.UniqueIdentifier).Value = SIDCopertura_internal
            Try
                ReaderGlobale = ComandoSql.ExecuteReader
            Catch ex As Exception
                Errore = True
                DescrizioneErrore = ex.Message
            End Try
            If Errore = False Then
                With ReaderGlobale
                    If .HasRows Then
                        Do While .Read
                            GiornoDellaSettimana = .GetByte(0)
                            OraInizio = .GetDateTime(1)
                            OraFine = .GetDateTime(2)

                            ' Minutes since midnight; seconds are dropped. Example: 10:40 gives
                            ' 640.
                            Minuti = CSng(OraInizio.Hour * 60 + OraInizio.Minute)
                            OraFineSingleRelativo = CSng(OraFine.Hour * 60 + OraFine.Minute)

                            ' An end of 00:00 on a later date than the start is the end of the day
                            ' and counts as 1440, reaching the bottom edge at 330.
                            ' ButtonElimina_Click builds a "24:00" end the same way, as the next
                            ' day at midnight. A 00:00 end that is not later than the start stays
                            ' at 0.
                            If OraFine > OraInizio And OraFineSingleRelativo = 0 Then
                                OraFineSingleRelativo = 1440
                            End If
                            ' Example: 640 * 0.21875 + 15 = 155 for the top. For a 12:00 end the
                            ' bottom is 172.5, which the CLng below rounds half to even to 172.
                            OraInizioSingleRelativoPixel = CSng(CDbl(Minuti) * PixelParametroOreGiorno + PixelZeroOre)
                            OraFineSingleRelativoPixel = CSng(CDbl(OraFineSingleRelativo) * PixelParametroOreGiorno + PixelZeroOre)

                            ' The column comes from the period's own day, not the selected day, so
                            ' the rectangles for every day are drawn in their columns.
                            Coord1Rect = PixelInizio + (GiornoDellaSettimana - 1) * PixelSpaziatura 'x1
                            Coord2Rect = CLng(CDbl(OraInizioSingleRelativoPixel))           'y1
                            Coord3Rect = PixelInizio + (GiornoDellaSettimana - 1) * PixelSpaziatura + PixelLarghezzaRettangolo  'x2
                            Coord4Rect = CLng(CDbl(OraFineSingleRelativoPixel))            'y2

                            DisegnaRettangolo(GraficoBitmap, Coord1Rect, Coord2Rect, Coord3Rect, Coord4Rect, Color.Magenta, Color.Black)

                        Loop
                    End If
                    ' The reader is closed before the connection is closed below.
                    .Close()
                End With
            Else
                MsgBox(DescrizioneErrore, vbOKOnly + vbCritical, My.Resources.Attenzione)
            End If

            ' Reached whether or not the query failed, so the connection opened above is closed on
            ' both paths.
            SqlConnection1.Close()
        Else
            MsgBox(DescrizioneErrore, vbOKOnly + vbCritical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Fills the rectangle between the two corners, edges included, with the edge pixels in
    ''' ColoreEsterno and the inside in ColoreInterno. The four branches let the corners arrive in
    ''' any order. Example: x 67..99 and y 155..172 give a black outline at x = 67, x = 99, y = 155
    ''' and y = 172, with magenta at x 68..98 and y 156..171. When y1 = y2 or x1 = x2, the result is
    ''' a single line made only of border pixels.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap,
                                  ByVal x1 As Long, ByVal y1 As Long,
                                  ByVal x2 As Long, ByVal y2 As Long,
                                  ByRef ColoreInterno As Color,
                                  ByRef ColoreEsterno As Color)
        Dim CoordX As Long
        Dim CoordY As Long

        If y1 < y2 Then
            For CoordY = y1 To y2
                If x1 < x2 Then
                    For CoordX = x1 To x2
                        If CoordX = x1 Or CoordX = x2 Then
                            SupportoGrafico.SetPixel(CoordX, CoordY, ColoreEsterno)
                        Else
                            If CoordY = y1 Or CoordY = y2 Then
                                SupportoGrafico.SetPixel(CoordX, CoordY, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(CoordX, CoordY, ColoreInterno)
                            End If
                        End If
                    Next
                Else
                    For CoordX = x2 To x1
                        If CoordX = x1 Or CoordX = x2 Then
                            SupportoGrafico.SetPixel(CoordX, CoordY, ColoreEsterno)
                        Else
                            If CoordY = y1 Or CoordY = y2 Then
                                SupportoGrafico.SetPixel(CoordX, CoordY, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(CoordX, CoordY, ColoreInterno)
                            End If
                        End If
                    Next
                End If
            Next
        Else
            For CoordY = y2 To y1
                If x1 < x2 Then
                    For CoordX = x1 To x2
                        If CoordX = x1 Or CoordX = x2 Then
                            SupportoGrafico.SetPixel(CoordX, CoordY, ColoreEsterno)
                        Else
                            If CoordY = y1 Or CoordY = y2 Then
                                SupportoGrafico.SetPixel(CoordX, CoordY, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(CoordX, CoordY, ColoreInterno)
                            End If
                        End If
                    Next
                Else
                    For CoordX = x2 To x1
                        If CoordX = x1 Or CoordX = x2 Then
                            SupportoGrafico.SetPixel(CoordX, CoordY, ColoreEsterno)
                        Else
                            If CoordY = y1 Or CoordY = y2 Then
                                SupportoGrafico.SetPixel(CoordX, CoordY, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(CoordX, CoordY, ColoreInterno)
                            End If
                        End If
                    Next
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fills the list with "HH:mm - HH:mm" lines for one day, ordered by start time. Every end time
    ''' at 00:00 is shown as "24:00", whatever its date. Connection and query errors are ignored and
    ''' leave the list empty. ButtonElimina_Click parses these strings back, so their format and the
    ''' " - " separator must stay in step with it.
    ''' </summary>
    Private Sub RefreshLista(ByVal Giorno As Byte)
        Dim ComandoSql As SqlClient.SqlCommand
        Dim ReaderGlobale As SqlClient.SqlDataReader
        Dim Errore As Boolean = False
        Dim TestoQuery As String = ""
        Dim OraInizio As Date
        Dim OraFine As Date
        Dim OraInizioString As String
        Dim OraFineString As String

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Cleared before the connection is tried, so a failure leaves an empty list rather than
        ' the previous day's items.
        ListBoxPeriodi.Items.Clear()

        TestoQuery = "Select OraInizio, OraFine"
        TestoQuery = TestoQuery & " from ContrattiTipiCoperturaPeriodi"
        TestoQuery = TestoQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
        TestoQuery = TestoQuery & "   and SIDContratto = @SIDContratto"
        TestoQuery = TestoQuery & "   and SIDCopertura = @SIDCopertura"
        TestoQuery = TestoQuery & "   and GiornoDellaSettimana = @GiornoDellaSettimana"
        TestoQuery = TestoQuery & " order by OraInizio"

        Dim SqlConnection1 As New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            SqlConnection1.Open()
        Catch ex As Exception
            Errore = True
            Dim dummystr As String = ex.Message
        End Try
        If Errore = False Then
            ComandoSql = New SqlClient.SqlCommand(TestoQuery, SqlConnection1)
            ComandoSql.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione_internal
            ComandoSql.Parameters.Add("@SIDContratto", SqlDbType.UniqueIdentifier).Value = SIDContratto_internal
            ComandoSql.Parameters.Add("@SIDCopertura", SqlDbType.UniqueIdentifier).Value = SIDCopertura_internal
            ComandoSql.Parameters.Add("@GiornoDellaSettimana", SqlDbType.TinyInt).Value = Giorno
            Try
                ReaderGlobale = ComandoSql.ExecuteReader
            Catch ex As Exception
                Errore = True
                Dim dummystr As String = ex.Message
            End Try
            If Errore = False Then
                With ReaderGlobale
                    If .HasRows Then
                        Do While .Read
                            OraInizio = .GetDateTime(0)
                            OraFine = .GetDateTime(1)
                            OraInizioString = Format(OraInizio, "HH:mm")
                            If OraFine.Hour = 0 And OraFine.Minute = 0 Then
                                OraFineString = "24:00"
                            Else
                                OraFineString = Format(OraFine, "HH:mm")
                            End If
                            ListBoxPeriodi.Items.Add(OraInizioString & " - " & OraFineString)
                        Loop
                    End If
                End With
            End If

            SqlConnection1.Close()
        End If

        ' Refilling the list removes any selection, so Elimina stays disabled until an item is
        ' clicked again.
        ButtonElimina.Enabled = False

    End Sub

    ''' <summary>
    ''' Opens the period dialog with the same keys and the current day. Its result is not checked,
    ''' so the chart and list are always rebuilt after it closes.
    ''' </summary>
    Private Sub ButtonAggiungi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungi.Click
        Dim oFormProprietàTipoCoperturaPeriodo As New FormProprietàTipoCoperturaPeriodo250

        oFormProprietàTipoCoperturaPeriodo.ShowDialogConDati(NomeServer_internal,
                                                             NomeDataBase_internal,
                                                             ConnectionTimeOut_internal,
                                                             SIDOrganizzazione_internal,
                                                             SIDContratto_internal,
                                                             SIDCopertura_internal,
                                                             GiornoSelezionato_internal)
        CancellaGrafico()
        DisegnaGrafico(Me.PictureBoxGrafico.Image, GiornoSelezionato_internal)
        RefreshLista(GiornoSelezionato_internal)
    End Sub

    Private Sub ListBoxPeriodi_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListBoxPeriodi.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Elimina is enabled only after a click that leaves an item selected. RefreshLista disables it
    ''' again.
    ''' </summary>
    Private Sub ListBoxPeriodi_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ListBoxPeriodi.Click
        If Me.ListBoxPeriodi.SelectedItem <> Nothing Then
            ButtonElimina.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the start and end times from the selected list text and passes them, with the keys
    ''' and the day, to SPPeriodoDiCoperturaElimina. The times are placed on the minimum SqlDateTime
    ''' day.
    ''' </summary>
    Private Sub ButtonElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonElimina.Click
        Dim OraInizioDate As Date
        Dim OraFineDate As Date
        ' Base day for the rebuilt times: its midnight stands for 00:00, and the following day's
        ' midnight stands for 24:00.
        Dim ValoreNulloTimeSpan As Date = CDate(SqlTypes.SqlDateTime.MinValue)

        Dim SP As New StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        If MsgBox(My.Resources.Confermi_l_eliminazione_del_periodo_selezionato, vbQuestion + vbYesNo, My.Resources.Attenzione) = vbYes Then
            'prese l'orario del listbox ad esempio '10:40 - 12:00)
            Dim ValoreOraTotale As String = Me.ListBoxPeriodi.Text
            Dim ValoreOraInizio As String = ""
            Dim ValoreOraFine As String = ""
            Dim ValoreOraInizioSoloOre As String
            Dim ValoreOraFineSoloOre As String
            Dim ValoreOraInizioSoloMinuti As String
            Dim ValoreOraFineSoloMinuti As String
            Dim i As Integer
            Dim FineOra As Boolean
            FineOra = False
            'faccio questo perchè lo spazio non era semplice
            For i = 1 To Len(ValoreOraTotale)
                If Mid(ValoreOraTotale, i, 1) = "-" Then
                    FineOra = True
                Else
                    If FineOra = False Then
                        ValoreOraInizio = ValoreOraInizio & Mid(ValoreOraTotale, i, 1)
                    Else
                        ValoreOraFine = ValoreOraFine & Mid(ValoreOraTotale, i, 1)
                    End If
                End If
            Next
            'lo trima così per eliminare gli spazi che per errore potrebbero esserci
            ValoreOraInizio = Trim(ValoreOraInizio)
            ValoreOraFine = Trim(ValoreOraFine)
            ValoreOraInizioSoloOre = ""
            ValoreOraInizioSoloMinuti = ""
            FineOra = False
            'qua faccio un altro giro per vedere se trovo :
            For i = 1 To Len(ValoreOraInizio)
                If Mid(ValoreOraInizio, i, 1) = ":" Then
                    FineOra = True
                Else
                    If FineOra = False Then
                        ValoreOraInizioSoloOre = ValoreOraInizioSoloOre & Mid(ValoreOraInizio, i, 1)
                    Else
                        ValoreOraInizioSoloMinuti = ValoreOraInizioSoloMinuti & Mid(ValoreOraInizio, i, 1)
                    End If
                End If
            Next
            'qua faccio un altro giro per vedere se trovo :
            ValoreOraFineSoloOre = ""
            ValoreOraFineSoloMinuti = ""
            FineOra = False
            For i = 1 To Len(ValoreOraFine)
                If Mid(ValoreOraFine, i, 1) = ":" Then
                    FineOra = True
                Else
                    If FineOra = False Then
                        ValoreOraFineSoloOre = ValoreOraFineSoloOre & Mid(ValoreOraFine, i, 1)
                    Else
                        ValoreOraFineSoloMinuti = ValoreOraFineSoloMinuti & Mid(ValoreOraFine, i, 1)
                    End If
                End If
            Next
            'ora preparo le stringe delle rispettive variabili Date
            If ValoreOraInizio = "24:00" Then
                OraInizioDate = ValoreNulloTimeSpan
            Else
                ' Example: "10:40" becomes base-day midnight + 10 h + 40 min.
                OraInizioDate = CDate(ValoreNulloTimeSpan.AddHours(CDbl(ValoreOraInizioSoloOre)))
                'inizio ora inizio sommo i minuti
                OraInizioDate = OraInizioDate.AddMinutes(CDbl(ValoreOraInizioSoloMinuti))
            End If

            ' A "24:00" end becomes the next day's midnight. DisegnaGrafico draws such an end at
            ' the bottom of the chart.
            If ValoreOraFine = "24:00" Then
                OraFineDate = ValoreNulloTimeSpan.AddDays(1)
            Else
                OraFineDate = CDate(ValoreNulloTimeSpan.AddHours(CDbl(ValoreOraFineSoloOre)))
                'inizio ora inizio sommo i minuti
                OraFineDate = OraFineDate.AddMinutes(CDbl(ValoreOraFineSoloMinuti))
            End If

            SP.SPPeriodoDiCoperturaElimina(NomeServer_internal,
                                           NomeDataBase_internal,
                                           False,
                                           SIDOrganizzazione_internal,
                                           FunzioniRentador.GUID_NULLO,
                                           SIDContratto_internal,
                                           SIDCopertura_internal,
                                           GiornoSelezionato_internal,
                                           OraInizioDate,
                                           OraFineDate)

            ' The chart and list are rebuilt only when the wrapper reports no error. Otherwise its
            ' description is shown and both stay as they were.
            If SP.ErroreProcedura = False Then
                'elimino il quadrato e riscrivo tutte le sezioni attive
                CancellaGrafico()
                DisegnaGrafico(Me.PictureBoxGrafico.Image, GiornoSelezionato_internal)
                RefreshLista(GiornoSelezionato_internal)
            Else
                MsgBox(SP.DescrizioneErrore, vbOKOnly + vbCritical, My.Resources.Attenzione)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the help topic taken from Help35 through ModuliComuni.ShowHelp, with this form as
    ''' owner.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim oHelp As New StoredProcedures.Help35
        Dim ModuliComuni As New ModuliComuni.ModuliComuni(30)

        ModuliComuni.ShowHelp(Me, oHelp.HelpFile, HelpNavigator.Topic, oHelp.TPFornitoriSupportoContrattiTipiCopertura)

    End Sub

    Private Sub ImageComboGiornoSettimana_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The same pattern is used for all seven days: set the day, then reset the chart, redraw it
    ''' and refill the list. The handler does not test Checked, so it also runs when this button is
    ''' cleared by selecting another day. Each switch therefore redraws once for each of the two
    ''' events.
    ''' </summary>
    Private Sub RadioButtonLunedì_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonLunedì.CheckedChanged
        GiornoSelezionato_internal = 1
        CancellaGrafico()
        DisegnaGrafico(Me.PictureBoxGrafico.Image, GiornoSelezionato_internal)
        RefreshLista(GiornoSelezionato_internal)
    End Sub

    Private Sub RadioButtonMartedì_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonMartedì.CheckedChanged
        GiornoSelezionato_internal = 2
        CancellaGrafico()
        DisegnaGrafico(Me.PictureBoxGrafico.Image, GiornoSelezionato_internal)
        RefreshLista(GiornoSelezionato_internal)
    End Sub

    Private Sub RadioButtonMercoledì_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonMercoledì.CheckedChanged
        GiornoSelezionato_internal = 3
        CancellaGrafico()
        DisegnaGrafico(Me.PictureBoxGrafico.Image, GiornoSelezionato_internal)
        RefreshLista(GiornoSelezionato_internal)
    End Sub

    Private Sub RadioButtonGiovedì_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonGiovedì.CheckedChanged
        GiornoSelezionato_internal = 4
        CancellaGrafico()
        DisegnaGrafico(Me.PictureBoxGrafico.Image, GiornoSelezionato_internal)
        RefreshLista(GiornoSelezionato_internal)
    End Sub

    Private Sub RadioButtonVenerdì_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonVenerdì.CheckedChanged
        GiornoSelezionato_internal = 5
        CancellaGrafico()
        DisegnaGrafico(Me.PictureBoxGrafico.Image, GiornoSelezionato_internal)
        RefreshLista(GiornoSelezionato_internal)
    End Sub

    Private Sub RadioButtonSabato_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonSabato.CheckedChanged
        GiornoSelezionato_internal = 6
        CancellaGrafico()
        DisegnaGrafico(Me.PictureBoxGrafico.Image, GiornoSelezionato_internal)
        RefreshLista(GiornoSelezionato_internal)
    End Sub

    Private Sub RadioButtonDomenica_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButtonDomenica.CheckedChanged
        GiornoSelezionato_internal = 7
        CancellaGrafico()
        DisegnaGrafico(Me.PictureBoxGrafico.Image, GiornoSelezionato_internal)
        RefreshLista(GiornoSelezionato_internal)
    End Sub

    Private Sub PictureBoxGrafico_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PictureBoxGrafico.Click

    End Sub

    ''' <summary>
    ''' Maps the click x onto the day bands: Monday 43–114, Tuesday 115–178, Wednesday 179–242,
    ''' Thursday 243–306, Friday 307–370, Saturday 371–434, Sunday 435–505. Example: x = 200 selects
    ''' Wednesday. Clicks outside these ranges do nothing. Checking a button that is already checked
    ''' raises no CheckedChanged, so nothing is redrawn in that case.
    ''' </summary>
    Private Sub PictureBoxGrafico_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles PictureBoxGrafico.MouseDown
        Dim xValue As Integer

        xValue = e.X

        If xValue >= INIZIO_LUNEDI AndAlso xValue <= (INIZIO_MARTEDI - 1) Then
            Me.RadioButtonLunedì.Checked = True
        ElseIf xValue >= INIZIO_MARTEDI AndAlso xValue <= 178 Then
            Me.RadioButtonMartedì.Checked = True
        ElseIf xValue >= 179 AndAlso xValue <= (INIZIO_GIOVEDI - 1) Then
            Me.RadioButtonMercoledì.Checked = True
        ElseIf xValue >= INIZIO_GIOVEDI AndAlso xValue <= 306 Then
            Me.RadioButtonGiovedì.Checked = True
        ElseIf xValue >= 307 AndAlso xValue <= (INIZIO_SABATO - 1) Then
            Me.RadioButtonVenerdì.Checked = True
        ElseIf xValue >= INIZIO_SABATO AndAlso xValue <= 434 Then
            Me.RadioButtonSabato.Checked = True
        ElseIf xValue >= 435 AndAlso xValue <= 505 Then
            Me.RadioButtonDomenica.Checked = True
        End If


    End Sub

End Class
