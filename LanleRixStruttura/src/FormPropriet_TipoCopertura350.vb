' Shows and edits the weekly coverage periods of one coverage, identified by organization,
' supplier, contract and coverage keys, as a chart of seven day columns and a list of start–end
' times for the selected day. ShowDialogConDati stores the connection settings and keys in fields
' before the modal form loads, and every later query and call reads them from there. Choosing a
' day, by radio button or by clicking the chart, stores it in GiornoSelezionato_internal and then
' runs CancellaGrafico, DisegnaGrafico and RefreshLista in that order. Adding through the sub-form
' or deleting the selected period ends with the same three calls. The chart is restored from a
' blank copy before each redraw.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms

Public Class FormProprietàTipoCopertura350

#Region "Declare"

    ''' <summary>
    ''' Connection settings set once by ShowDialogConDati and reused for every connection this form
    ''' opens, for the sub-form and for the delete call.
    ''' </summary>
    Dim NomeServer_internal As String
    Dim NomeDataBase_internal As String
    Dim ConnectionTimeOut_internal As Short

    ''' <summary>
    ''' Keys of the coverage being shown: every query filters on all four, and they are passed
    ''' unchanged to the sub-form and to the delete procedure.
    ''' </summary>
    Dim SIDOrganizzazione_internal As Guid
    Dim SIDFornitore_internal As Guid
    Dim SIDContratto_internal As Guid
    Dim SIDCopertura_internal As Guid

    ''' <summary>
    ''' X pixel bounds on the chart that PictureBoxGrafico_MouseDown uses to turn a click into a
    ''' day. From Tuesday on they step by 64, the same as LarghezzaGiorno in DisegnaGrafico.
    ''' Monday's band starts at 43, so it is 72 pixels wide (43 to 114).
    ''' </summary>
    Const INIZIO_LUNEDI As Short = 43               ' valore dei pixel del grafico
    Const INIZIO_LUNEDI_VERO As Short = 51               ' valore dei pixel del grafico
    Const INIZIO_MARTEDI As Short = 115
    Const INIZIO_MERCOLEDI As Short = 179
    Const INIZIO_GIOVEDI As Short = 243
    Const INIZIO_VENERDI As Short = 307
    Const INIZIO_SABATO As Short = 371
    Const INIZIO_DOMENICA As Short = 435
    Const FINE_DOMENICA_VERA As Short = 499         ' valore calcolato per disegnare il giorno
    ''' <summary>
    ''' Inclusive right edge of Sunday's click band, so Sunday covers 435 to 505.
    ''' </summary>
    Const FINE_DOMENICA As Short = 505         ' valore calcolato per disegnare il giorno

    ''' <summary>
    ''' Selected day, 1 for Monday through 7 for Sunday, written only by the radio button handlers.
    ''' It holds 0 until one of them has run, and that value is what Add, Delete and the redraws
    ''' would use.
    ''' </summary>
    Dim GiornoSelezionato_internal As Byte

#End Region      ' Fine DECLARE

#Region "Metodi"

    ''' <summary>
    ''' Stores the connection settings and keys, then shows the form modally. The fields must be set
    ''' before ShowDialog because the Load handler and every later event read them; the call returns
    ''' only after the form closes.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, _
                                 ByVal NomeDataBase As String, _
                                 ByVal ConnectionTimeOut As Short, _
                                 ByVal SIDOrganizzazione As Guid, _
                                 ByVal SIDFornitore As Guid, _
                                 ByVal SIDContratto As Guid, _
                                 ByVal SIDCopertura As Guid)

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDFornitore_internal = SIDFornitore
        SIDContratto_internal = SIDContratto
        SIDCopertura_internal = SIDCopertura

        Me.ShowDialog()

    End Sub

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Prepares the controls when the form first loads: localized captions, a neutral radio
    ''' background, a fixed tab order, and radio buttons centred over their chart columns.
    ''' </summary>
    Private Sub FormProprietàTipoCopertura_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ####################################################################################
        ' ### settaggi vari dei controlli passati
        ' ####################################################################################

        GlobalizzaControlli()

        RadioButtonLunedì.BackColor = SystemColors.Control
        RadioButtonMartedì.BackColor = SystemColors.Control
        RadioButtonMercoledì.BackColor = SystemColors.Control
        RadioButtonGiovedì.BackColor = SystemColors.Control
        RadioButtonVenerdì.BackColor = SystemColors.Control
        RadioButtonSabato.BackColor = SystemColors.Control
        RadioButtonDomenica.BackColor = SystemColors.Control

        ' tabulazione tab index
        Dim cnt As Integer
        ' Tab order runs through the seven day buttons (0 to 6), then the list (7), Aggiungi (8),
        ' Elimina (9), Help (10) and Chiudi (11).
        cnt = 0

        RadioButtonLunedì.TabIndex = cnt
        cnt = cnt + 1
        RadioButtonMartedì.TabIndex = cnt
        cnt = cnt + 1
        RadioButtonMercoledì.TabIndex = cnt
        cnt = cnt + 1
        RadioButtonGiovedì.TabIndex = cnt
        cnt = cnt + 1
        RadioButtonVenerdì.TabIndex = cnt
        cnt = cnt + 1
        RadioButtonSabato.TabIndex = cnt
        cnt = cnt + 1
        RadioButtonDomenica.TabIndex = cnt
        cnt = cnt + 1

        ListBoxPeriodi.TabIndex = cnt
        cnt = cnt + 1
        ButtonAggiungi.TabIndex = cnt
        cnt = cnt + 1
        ButtonElimina.TabIndex = cnt
        cnt = cnt + 1
        ButtonHelp.TabIndex = cnt
        cnt = cnt + 1
        ButtonChiudi.TabIndex = cnt

        ' Centres each radio button over its 64-pixel day column: it adds half a column minus half
        ' the button width, plus half the chart's left offset. With a button 50 wide and
        ' PictureBoxGrafico.Left 12, the shift is 32 - 25 + 6 = 13 pixels. The result is relative
        ' to the current Left, so running this a second time would shift the buttons again; only
        ' Load runs it.
        RadioButtonLunedì.Left = RadioButtonLunedì.Left + ((64 / 2) - (RadioButtonLunedì.Width / 2)) + (PictureBoxGrafico.Left / 2)
        RadioButtonMartedì.Left = RadioButtonMartedì.Left + ((64 / 2) - (RadioButtonMartedì.Width / 2)) + (PictureBoxGrafico.Left / 2)
        RadioButtonMercoledì.Left = RadioButtonMercoledì.Left + ((64 / 2) - (RadioButtonMercoledì.Width / 2)) + (PictureBoxGrafico.Left / 2)
        RadioButtonGiovedì.Left = RadioButtonGiovedì.Left + ((64 / 2) - (RadioButtonGiovedì.Width / 2)) + (PictureBoxGrafico.Left / 2)
        RadioButtonVenerdì.Left = RadioButtonVenerdì.Left + ((64 / 2) - (RadioButtonVenerdì.Width / 2)) + (PictureBoxGrafico.Left / 2)
        RadioButtonSabato.Left = RadioButtonSabato.Left + ((64 / 2) - (RadioButtonSabato.Width / 2)) + (PictureBoxGrafico.Left / 2)
        RadioButtonDomenica.Left = RadioButtonDomenica.Left + ((64 / 2) - (RadioButtonDomenica.Width / 2)) + (PictureBoxGrafico.Left / 2)

    End Sub

    ''' <summary>
    ''' Sets the form and control captions from the resource strings. It is public and sets only
    ''' text, so it can be called again to reapply captions; ButtonHelp's caption is not set here.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        ' setta le caption del form
        Me.Text = My.Resources.Proprietà_copertura
        ButtonAggiungi.Text = My.Resources.Aggiungi
        ButtonElimina.Text = My.Resources.Elimina
        RadioButtonLunedì.Text = My.Resources.Lunedì
        RadioButtonMartedì.Text = My.Resources.Martedì
        RadioButtonMercoledì.Text = My.Resources.Mercoledì
        RadioButtonGiovedì.Text = My.Resources.Giovedì
        RadioButtonVenerdì.Text = My.Resources.Venerdì
        RadioButtonSabato.Text = My.Resources.Sabato
        RadioButtonDomenica.Text = My.Resources.Domenica
        ButtonChiudi.Text = My.Resources.Chiudi

    End Sub

#Region "Grafico"

    ''' <summary>
    ''' Replaces the visible chart with a fresh copy of the hidden picture box's image. Drawing then
    ''' happens on the copy, so the template stays blank and the previous day's drawing is gone
    ''' before DisegnaGrafico runs.
    ''' </summary>
    Private Sub CancellaGrafico()
        ' ####################################################################################
        ' ### ripristina il grafico vuoto
        ' ####################################################################################

        PictureBoxGrafico.Image = PictureBoxGraficoNascosto.Image.Clone()

    End Sub

    ''' <summary>
    ''' Draws the selected day's highlight and then every stored period of this coverage, for all
    ''' seven days, onto the given bitmap. It opens its own connection, and any open or query
    ''' failure is reported in a message box with nothing drawn. GiornoSelezionato is expected to be
    ''' 1 to 7 so that its column falls inside the image.
    ''' </summary>
    Private Sub DisegnaGrafico(ByVal GraficoBitmap As Bitmap, ByVal GiornoSelezionato As Integer)
        ' ####################################################################################
        ' ### stampa sul grafico le coperture effettuate da un fornitore presso una organizzazione
        ' ####################################################################################

        Dim DR As SqlDataReader = Nothing

        Dim SQL As String = ""
        Dim Pareggio As Boolean = False
        Dim Errore As String = ""

        Dim GiornoDellaSettimana As Byte
        Dim OraInizio As DateTime
        Dim OraInizio_VAL As Long
        Dim OraFine As DateTime
        Dim OraFine_VAL As Long

        Dim myRes As New SP(ConnectionTimeOut_internal)
        Dim DBT As New SqlConnection(myRes.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            DBT.Open()

        Catch ex As Exception
            ' A connection failure is shown to the user through the message box at the end.
            Pareggio = True
            Errore = ex.Message

        End Try

        ' Chart geometry in pixels: rows 15 to 327 span one day from midnight to midnight, and day
        ' columns start at x = 67, one every 64 pixels, each 32 wide.
        If Not Pareggio Then

            Dim Start As Long = 15
            Dim Stop_ As Long = 327                 ' pixel calcolati
            Dim Moltiplicatore As Double               ' 1 minuto equivale a ... pixel Y dell'immagine
            Dim InizioGrafico As Integer = 67           ' valore dei pixel del grafico
            Dim LarghezzaGiorno As Integer = 64
            Dim LarghezzaColonna As Integer = 32
            Dim INIZIO As Long
            Dim FINE As Long

            ' Scale factor: (327 - 15) / 1440 = 312 / 1440, about 0.2167 pixels per minute.
            Moltiplicatore = (Stop_ - Start) / 1440     ' 1440 è il numero di minuti in un giorno
            ' Column of the selected day: day 1 gives x 67 to 99, and day 3 gives 67 + 128 = 195
            ' to 227.
            INIZIO = InizioGrafico + ((GiornoSelezionato - 1) * LarghezzaGiorno)
            FINE = InizioGrafico + ((GiornoSelezionato - 1) * LarghezzaGiorno) + LarghezzaColonna

            ' Marks the selected day with blue lines on every second row from 15 to 327, five
            ' pixels wider than the column on each side. For day 1 that is x 62 to 104.
            For YY As Integer = Start To Stop_ Step 2               ' riga dell'immagine
                For XX As Integer = INIZIO - 5 To FINE + 5
                    GraficoBitmap.SetPixel(XX, YY, Color.Blue)
                Next
            Next

            ' Reads the periods of every day, not only the selected one, ordered by day and start
            ' time, so the chart shows the whole week.
            SQL = "Select GiornoDellaSettimana, OraInizio, OraFine"
            SQL = SQL & " from ContrattiTipiCoperturaPeriodi"
            SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            SQL = SQL & "   and SIDFornitore = '" & SIDFornitore_internal.ToString & "'"
            SQL = SQL & "   and SIDContratto = '" & SIDContratto_internal.ToString & "'"
            SQL = SQL & "   and SIDCopertura = '" & SIDCopertura_internal.ToString & "'"
            SQL = SQL & " order by GiornoDellaSettimana, OraInizio"

            Dim DBC As New SqlCommand(SQL, DBT)

            Try

                DR = DBC.ExecuteReader

            Catch ex As Exception

                ' A query failure is reported here; the message box at the end of the method
                ' covers only a failed connection open, so the error is shown once either way.
                Pareggio = True
                Errore = ex.Message
                MsgBox(Errore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            If Not Pareggio Then

                With DR

                    If .HasRows Then

                        While .Read()

                            ' GetByte requires the day column to be a byte-sized value; another
                            ' column type raises an exception inside the loop.
                            GiornoDellaSettimana = .GetByte(0)
                            OraInizio = .GetDateTime(1)
                            OraFine = .GetDateTime(2)

                            ' Converts the time of day to minutes since midnight and ignores the
                            ' date part: 18:00 gives 1080.
                            Dim OraInizio_Res As Single = (OraInizio.Hour * 60) + OraInizio.Minute
                            Dim OraFine_Res As Single = (OraFine.Hour * 60) + OraFine.Minute
                            ' An end at midnight that is later than the start counts as 1440
                            ' minutes, so the box reaches the bottom of the chart instead of
                            ' collapsing to the top. A period from 22:00 to midnight of the next
                            ' day becomes 1320 to 1440.
                            If OraFine > OraInizio And OraFine_Res = 0 Then OraFine_Res = 1440          ' caso che l'attività inizia e finisce in due giorni distinti ma comunque nella fascia lavorativa

                            ' Maps minutes to chart rows: 1080 × 312/1440 + 15 = 249, and 1440
                            ' maps to 327. CLng below then rounds to a whole pixel.
                            Dim OraInizio_Raz As Single = (OraInizio_Res * Moltiplicatore) + Start
                            OraFine_Res = (OraFine_Res * Moltiplicatore) + Start

                            ' The column comes from the row's own day, so each period is drawn
                            ' under its day whatever day is selected.
                            INIZIO = InizioGrafico + ((GiornoDellaSettimana - 1) * LarghezzaGiorno)
                            OraInizio_VAL = CLng(OraInizio_Raz)
                            FINE = InizioGrafico + ((GiornoDellaSettimana - 1) * LarghezzaGiorno) + LarghezzaColonna
                            OraFine_VAL = CLng(OraFine_Res)

                            ' Start time gives the top row and end time the bottom row; for a
                            ' normal period x1 < x2 and y1 < y2.
                            DisegnaRettangolo(GraficoBitmap, INIZIO, OraInizio_VAL, FINE, OraFine_VAL, Color.Magenta, Color.Black)

                        End While

                    End If

                    ' The reader is closed before DBT.Close below, and that close also runs when
                    ' only the query failed.
                    .Close()

                End With

            End If

            DBT.Close()

        Else

            MsgBox(Errore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Fills the inclusive rectangle between two corners given in any order. Pixels on the first or
    ''' last column or row get ColoreEsterno and the rest get ColoreInterno. The four branches pick
    ''' ascending loop bounds for each axis, because a For loop whose start is above its end runs
    ''' zero times. If y1 = y2 the Else branch runs and draws a single row, all in the outer colour.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByRef ColoreInterno As Color, ByRef ColoreEsterno As Color)
        ' ####################################################################################
        ' ### disegna un rettangolo
        ' ####################################################################################

        Dim CTV As Long
        Dim CTR As Long

        If y1 < y2 Then

            For CTR = y1 To y2
                If x1 < x2 Then

                    For CTV = x1 To x2
                        If CTV = x1 Or CTV = x2 Then
                            SupportoGrafico.SetPixel(CTV, CTR, ColoreEsterno)
                        Else
                            If CTR = y1 Or CTR = y2 Then
                                SupportoGrafico.SetPixel(CTV, CTR, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(CTV, CTR, ColoreInterno)
                            End If
                        End If
                    Next

                Else

                    For CTV = x2 To x1
                        If CTV = x1 Or CTV = x2 Then
                            SupportoGrafico.SetPixel(CTV, CTR, ColoreEsterno)
                        Else
                            If CTR = y1 Or CTR = y2 Then
                                SupportoGrafico.SetPixel(CTV, CTR, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(CTV, CTR, ColoreInterno)
                            End If
                        End If
                    Next

                End If
            Next

        Else

            For CTR = y2 To y1
                If x1 < x2 Then

                    For CTV = x1 To x2
                        If CTV = x1 Or CTV = x2 Then
                            SupportoGrafico.SetPixel(CTV, CTR, ColoreEsterno)
                        Else
                            If CTR = y1 Or CTR = y2 Then
                                SupportoGrafico.SetPixel(CTV, CTR, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(CTV, CTR, ColoreInterno)
                            End If
                        End If
                    Next

                Else

                    For CTV = x2 To x1
                        If CTV = x1 Or CTV = x2 Then
                            SupportoGrafico.SetPixel(CTV, CTR, ColoreEsterno)
                        Else
                            If CTR = y1 Or CTR = y2 Then
                                SupportoGrafico.SetPixel(CTV, CTR, ColoreEsterno)
                            Else
                                SupportoGrafico.SetPixel(CTV, CTR, ColoreInterno)
                            End If
                        End If
                    Next

                End If
            Next

        End If

    End Sub

#End Region      ' Fine METODI PRIVATI PER GRAFICA

#Region "Lista"

    ''' <summary>
    ''' Fills the list with the given day's periods as "HH:mm - HH:mm", ordered by start time.
    ''' ButtonElimina_Click parses this exact text back into times, so any change to the format must
    ''' be matched there. The list is cleared first, so after a failure it stays empty and the
    ''' message box explains why.
    ''' </summary>
    Private Sub RefreshLista(ByVal Giorno As Byte)
        ' ####################################################################################
        ' ### aggiorna la lista dei giorni con gli orari inizio fine
        ' ####################################################################################

        Dim DBT As SqlConnection
        Dim DBC As SqlCommand
        Dim DR As SqlDataReader = Nothing
        Dim Pareggio As Boolean = False
        Dim Errore As String = ""
        Dim SQL As String = ""

        Dim OraInizio_DAT As DateTime
        Dim OraInizio_STR As String
        Dim OraFine_STR As String
        Dim OraFine_DAT As DateTime

        Dim myRes As New SP(ConnectionTimeOut_internal)

        ListBoxPeriodi.Items.Clear()

        SQL = "Select OraInizio, OraFine"
        SQL = SQL & " from ContrattiTipiCoperturaPeriodi"
        SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
        SQL = SQL & "   and SIDFornitore = '" & SIDFornitore_internal.ToString & "'"
        SQL = SQL & "   and SIDContratto = '" & SIDContratto_internal.ToString & "'"
        SQL = SQL & "   and SIDCopertura = '" & SIDCopertura_internal.ToString & "'"
        ' The day is a Byte and is concatenated as a plain number, for example "= 3".
        SQL = SQL & "   and GiornoDellaSettimana = " & Giorno
        SQL = SQL & " order by OraInizio"

        DBT = New SqlConnection(myRes.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            DBT.Open()

        Catch ex As Exception
            Pareggio = True
            Errore = ex.Message

        End Try

        If Not Pareggio Then

            DBC = New SqlCommand(SQL, DBT)

            Try
                DR = DBC.ExecuteReader

            Catch ex As Exception
                Pareggio = True
                Errore = ex.Message

            End Try

            If Not Pareggio Then

                With DR
                    If .HasRows Then

                        While .Read()

                            OraInizio_DAT = .GetDateTime(0)
                            OraFine_DAT = .GetDateTime(1)
                            OraInizio_STR = Format(OraInizio_DAT, "HH:mm")
                            ' An end at midnight is shown as "24:00", so 22:00 to midnight reads
                            ' "22:00 - 24:00". A start at midnight still shows "00:00".
                            If OraFine_DAT.Hour = 0 And OraFine_DAT.Minute = 0 Then
                                OraFine_STR = "24:00"
                            Else
                                OraFine_STR = Format(OraFine_DAT, "HH:mm")
                            End If
                            ListBoxPeriodi.Items.Add(OraInizio_STR & " - " & OraFine_STR)

                        End While

                    End If

                End With

            End If

            DBT.Close()

        End If

        If Pareggio Then MsgBox(Errore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        ' Rebuilding the list drops the selection, so Elimina stays disabled until
        ' ListBoxPeriodi_Click sees a selected item.
        ButtonElimina.Enabled = False

    End Sub

#End Region      ' Fine LISTA

#Region "SottoForm"

    ''' <summary>
    ''' Opens the period sub-form modally for the current keys and selected day. After it closes,
    ''' the chart and list are always rebuilt, whether or not a period was added.
    ''' </summary>
    Private Sub ButtonAggiungi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungi.Click
        ' ####################################################################################
        ' ### chiama la finestra sottostante e dopo aggiorna il contenuto della lista e del grafico
        ' ####################################################################################

        Dim FCTCP As New FormProprietàTipoCoperturaPeriodo350

        FCTCP.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDFornitore_internal, SIDContratto_internal, SIDCopertura_internal, GiornoSelezionato_internal)

        ' The blank copy must be in place before drawing, or new boxes would be drawn over the old
        ' ones.
        CancellaGrafico()
        DisegnaGrafico(PictureBoxGrafico.Image, GiornoSelezionato_internal)  ' aggiorna il grafico
        RefreshLista(GiornoSelezionato_internal)    ' aggiorna la lista

    End Sub

#End Region      ' Fine SottoForm

#Region "Periodi"

    Private Sub ListBoxPeriodi_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxPeriodi.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Enables deletion only once an item is selected; RefreshLista disables it again after each
    ''' reload.
    ''' </summary>
    Private Sub ListBoxPeriodi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBoxPeriodi.Click
        ' ####################################################################################
        ' ### seleziona un elemento della lista
        ' ####################################################################################

        If ListBoxPeriodi.SelectedItem <> Nothing Then ButtonElimina.Enabled = True

    End Sub

    ''' <summary>
    ''' Deletes the selected period after confirmation. It rebuilds the start and end times from the
    ''' list text, calls the delete stored procedure for the selected day, and on success redraws
    ''' the chart and list.
    ''' </summary>
    Private Sub ButtonElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonElimina.Click
        ' ####################################################################################
        ' ### chiama la procedura di eliminazione del periodo selezionato
        ' ####################################################################################

        Dim OraInizio_DAT As DateTime
        Dim OraFine_DAT As DateTime
        ' Times are rebuilt as offsets from the smallest date SQL Server's datetime accepts, so
        ' the procedure receives them on that base date.
        Dim UnaData As DateTime = SqlTypes.SqlDateTime.MinValue

        Dim Periodo As String
        Dim OraInizio As String
        Dim Ore As String
        Dim Minuti As String
        Dim OraFine As String
        Dim Ore2 As String
        Dim Minuti2 As String
        Dim Flag As Boolean
        Dim Cnt As Integer

        ' Unlike the other methods, this SP is built with server and database as well as the
        ' timeout, because the delete call goes through its own procedure methods and error
        ' properties.
        Dim myRes As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        If MsgBox(My.Resources.Confermi_l_eliminazione_del_periodo_selezionato, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' #### OraInizio

            Periodo = ListBoxPeriodi.Text
            OraInizio = ""
            OraFine = ""
            Flag = False

            ' Splits the text at "-": characters before it go to the start and characters after it
            ' to the end. "08:00 - 12:30" gives "08:00 " and " 12:30", which the Trim calls then
            ' clean.
            For Cnt = 1 To Len(Periodo)
                If Mid(Periodo, Cnt, 1) <> "-" Then
                    If Flag = False Then
                        OraInizio = OraInizio & Mid(Periodo, Cnt, 1)
                    Else
                        OraFine = OraFine & Mid(Periodo, Cnt, 1)
                    End If
                Else
                    Flag = True
                End If
            Next

            ' toglie gli spazi in più davanti e dietro
            OraInizio = Trim(OraInizio)
            OraFine = Trim(OraFine)

            ' #### Ore minuti

            Ore = ""
            Minuti = ""
            Flag = False

            ' Splits at ":" into hours and minutes; "08:30" gives "08" and "30".
            For Cnt = 1 To Len(OraInizio)
                If Mid(OraInizio, Cnt, 1) <> ":" Then
                    If Flag = False Then
                        Ore = Ore & Mid(OraInizio, Cnt, 1)
                    Else
                        Minuti = Minuti & Mid(OraInizio, Cnt, 1)
                    End If
                Else
                    Flag = True
                End If
            Next

            ' #### Ore minuti

            Ore2 = ""
            Minuti2 = ""
            Flag = False

            For Cnt = 1 To Len(OraFine)
                If Mid(OraFine, Cnt, 1) <> ":" Then
                    If Flag = False Then
                        Ore2 = Ore2 & Mid(OraFine, Cnt, 1)
                    Else
                        Minuti2 = Minuti2 & Mid(OraFine, Cnt, 1)
                    End If
                Else
                    Flag = True
                End If
            Next

            ' "24:00" as a start maps to the base date itself. RefreshLista writes that text only
            ' for end times.
            If OraInizio = "24:00" Then
                OraInizio_DAT = UnaData
            Else
                ' The hour and minute strings are converted to numbers when passed to AddHours and
                ' AddMinutes. "08:30" becomes the base date plus 8 hours and 30 minutes.
                OraInizio_DAT = UnaData.AddHours(Ore)
                OraInizio_DAT = OraInizio_DAT.AddMinutes(Minuti)
            End If

            ' "24:00" as an end becomes midnight of the following day, the same value that
            ' DisegnaGrafico draws down to the bottom of the chart.
            If OraFine = "24:00" Then
                OraFine_DAT = UnaData.AddDays(1)
            Else
                OraFine_DAT = UnaData.AddHours(Ore2)
                OraFine_DAT = OraFine_DAT.AddMinutes(Minuti2)
            End If

            ' The day comes from GiornoSelezionato_internal, not from the list text, so it matches
            ' the day whose list is showing.
            myRes.SPPeriodoDiCoperturaElimina(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, SIDFornitore_internal, SIDContratto_internal, SIDCopertura_internal, GiornoSelezionato_internal, OraInizio_DAT, OraFine_DAT)

            ' On failure the procedure's error text is shown and the chart and list are left
            ' unchanged.
            If Not myRes.ErroreProcedura Then
                CancellaGrafico()
                DisegnaGrafico(PictureBoxGrafico.Image, GiornoSelezionato_internal)  ' aggiorna il grafico
                RefreshLista(GiornoSelezionato_internal)    ' aggiorna la lista
            Else
                MsgBox(myRes.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If

    End Sub

#End Region      ' Fine PERIODI

#Region "Help"

    ''' <summary>
    ''' Opens the help topic for coverage types, using the help file and topic identifier supplied
    ''' by Help35 and shown with this form as owner.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        ' ##################################################################
        ' ### evento richiamo dell'help
        ' ##################################################################

        Dim Help As New Help35
        Dim Aiuto As New ModuliComuni.ModuliComuni(30)
        Aiuto.ShowHelp(Me, Help.HelpFile, HelpNavigator.Topic, Help.TPFornitoriSupportoContrattiTipiCopertura)

    End Sub

#End Region      ' Fine HELP

#Region "RadioButton"

    ''' <summary>
    ''' Selects Monday and rebuilds the chart and list. The handler does not test Checked, so it
    ''' runs both when this button becomes checked and when it loses the check to another day. The
    ''' stored day and the drawing come from whichever handler runs last.
    ''' </summary>
    Private Sub RadioButtonLunedì_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonLunedì.CheckedChanged
        ' ###############################################################
        ' ### modifica il giorno in lunedì e aggiorna lista e grafico
        ' ###############################################################

        GiornoSelezionato_internal = 1
        CancellaGrafico()
        DisegnaGrafico(PictureBoxGrafico.Image, GiornoSelezionato_internal)  ' aggiorna il grafico
        RefreshLista(GiornoSelezionato_internal)    ' aggiorna la lista

    End Sub

    Private Sub RadioButtonMartedì_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonMartedì.CheckedChanged
        ' ###############################################################
        ' ### modifica il giorno in martedì e aggiorna lista e grafico
        ' ###############################################################

        GiornoSelezionato_internal = 2
        CancellaGrafico()
        DisegnaGrafico(PictureBoxGrafico.Image, GiornoSelezionato_internal)  ' aggiorna il grafico
        RefreshLista(GiornoSelezionato_internal)    ' aggiorna la lista

    End Sub

    Private Sub RadioButtonMercoledì_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonMercoledì.CheckedChanged
        ' ###############################################################
        ' ### modifica il giorno in mercoledì e aggiorna lista e grafico
        ' ###############################################################

        GiornoSelezionato_internal = 3
        CancellaGrafico()
        DisegnaGrafico(PictureBoxGrafico.Image, GiornoSelezionato_internal)  ' aggiorna il grafico
        RefreshLista(GiornoSelezionato_internal)    ' aggiorna la lista

    End Sub

    Private Sub RadioButtonGiovedì_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonGiovedì.CheckedChanged
        ' ###############################################################
        ' ### modifica il giorno in giovedì e aggiorna lista e grafico
        ' ###############################################################

        GiornoSelezionato_internal = 4
        CancellaGrafico()
        DisegnaGrafico(PictureBoxGrafico.Image, GiornoSelezionato_internal)  ' aggiorna il grafico
        RefreshLista(GiornoSelezionato_internal)    ' aggiorna la lista

    End Sub

    Private Sub RadioButtonVenerdì_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonVenerdì.CheckedChanged
        ' ###############################################################
        ' ### modifica il giorno in venerdì e aggiorna lista e grafico
        ' ###############################################################

        GiornoSelezionato_internal = 5
        CancellaGrafico()
        DisegnaGrafico(PictureBoxGrafico.Image, GiornoSelezionato_internal)  ' aggiorna il grafico
        RefreshLista(GiornoSelezionato_internal)    ' aggiorna la lista

    End Sub

    Private Sub RadioButtonSabato_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSabato.CheckedChanged
        ' ###############################################################
        ' ### modifica il giorno in sabato e aggiorna lista e grafico
        ' ###############################################################

        GiornoSelezionato_internal = 6
        CancellaGrafico()
        DisegnaGrafico(PictureBoxGrafico.Image, GiornoSelezionato_internal)  ' aggiorna il grafico
        RefreshLista(GiornoSelezionato_internal)    ' aggiorna la lista

    End Sub

    Private Sub RadioButtonDomenica_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonDomenica.CheckedChanged
        ' ###############################################################
        ' ### modifica il giorno in domenica e aggiorna lista e grafico
        ' ###############################################################

        GiornoSelezionato_internal = 7
        CancellaGrafico()
        DisegnaGrafico(PictureBoxGrafico.Image, GiornoSelezionato_internal)  ' aggiorna il grafico
        RefreshLista(GiornoSelezionato_internal)    ' aggiorna la lista

    End Sub

    Private Sub PictureBoxGrafico_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxGrafico.Click

    End Sub

    ''' <summary>
    ''' Turns a click on the chart into a day by its X coordinate only. Setting Checked fires that
    ''' radio button's CheckedChanged, which redraws the chart. A click at x = 200 falls in 179 to
    ''' 242 and selects Wednesday. Clicks left of 43 or right of 505 change nothing, and clicking
    ''' the day already selected leaves Checked unchanged, so no redraw happens.
    ''' </summary>
    Private Sub PictureBoxGrafico_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxGrafico.MouseDown
        ' ###############################################################
        ' ### escuzione della selezione dei checkbox
        ' ###############################################################

        Dim X As Integer = e.X

        If X >= INIZIO_LUNEDI AndAlso X <= (INIZIO_MARTEDI - 1) Then
            RadioButtonLunedì.Checked = True
        Else
            If X >= INIZIO_MARTEDI AndAlso X <= (INIZIO_MERCOLEDI - 1) Then
                RadioButtonMartedì.Checked = True
            Else
                If X >= INIZIO_MERCOLEDI AndAlso X <= (INIZIO_GIOVEDI - 1) Then
                    RadioButtonMercoledì.Checked = True
                Else
                    If X >= INIZIO_GIOVEDI AndAlso X <= (INIZIO_VENERDI - 1) Then
                        RadioButtonGiovedì.Checked = True
                    Else
                        If X >= INIZIO_VENERDI AndAlso X <= (INIZIO_SABATO - 1) Then
                            RadioButtonVenerdì.Checked = True
                        Else
                            If X >= INIZIO_SABATO AndAlso X <= (INIZIO_DOMENICA - 1) Then
                                RadioButtonSabato.Checked = True
                            Else
                                ' Sunday's band ends at FINE_DOMENICA inclusive rather than at a
                                ' following day's start.
                                If X >= INIZIO_DOMENICA AndAlso X <= FINE_DOMENICA Then
                                    RadioButtonDomenica.Checked = True
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

#End Region      ' Fine RADIOBUTTON

#End Region      ' Fine metodi

End Class
