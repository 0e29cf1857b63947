' Loads the page layout of a print form, reads a call-alarm threshold from the registry, and keeps
' a call's response and fix deadlines current as its priority or coverage changes. The priority
' and coverage handlers refresh contract minutes or redraw the chart, then call
' CambiaScadenzeChiamata and ModificaValori. CambiaScadenzeChiamata gets both limit dates from
' database functions and sets coloured status labels. Each database routine opens its own
' connection, records failure in a local flag and message, and shows the message in a box instead
' of throwing. The selection handlers do nothing while FinestraInCaricamento is set, and
' RefreshChiamata sets it for the whole reload.
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports System.Data.SqlClient

Partial Public Class ModificaChiamata250
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Draws an inclusive rectangle pixel by pixel: pixels on the outer rows and columns get
    ''' ColoreEsterno and the rest get ColoreInterno. The four branches let the corners come in any
    ''' order. For example, x1=2, x2=5, y1=1, y2=3 covers columns 2..5 and rows 1..3, and leaves
    ''' only (3,2) and (4,2) as interior. When y1 = y2 the outer Else branch runs a single row, all
    ''' of it border, and the same holds for x1 = x2. SetPixel throws for any point outside the
    ''' bitmap.
    ''' </summary>
    Private Sub DisegnaRettangolo(ByRef SupportoGrafico As Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByRef ColoreInterno As Color, ByRef ColoreEsterno As Color)

        Dim Iy As Long
        Dim Ix As Long

        If y1 < y2 Then
            For Iy = y1 To y2
                If x1 < x2 Then
                    For Ix = x1 To x2
                        If Ix = x1 Or Ix = x2 Then
                            SupportoGrafico.SetPixel(Ix, Iy, ColoreEsterno)
                        ElseIf Iy = y1 Or Iy = y2 Then
                            SupportoGrafico.SetPixel(Ix, Iy, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(Ix, Iy, ColoreInterno)
                        End If
                    Next Ix
                Else
                    For Ix = x2 To x1
                        If Ix = x1 Or Ix = x2 Then
                            SupportoGrafico.SetPixel(Ix, Iy, ColoreEsterno)
                        ElseIf Iy = y1 Or Iy = y2 Then
                            SupportoGrafico.SetPixel(Ix, Iy, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(Ix, Iy, ColoreInterno)
                        End If
                    Next Ix
                End If

            Next Iy
        Else

            For Iy = y2 To y1
                If x1 < x2 Then
                    For Ix = x1 To x2
                        If Ix = x1 Or Ix = x2 Then
                            SupportoGrafico.SetPixel(Ix, Iy, ColoreEsterno)
                        ElseIf Iy = y1 Or Iy = y2 Then
                            SupportoGrafico.SetPixel(Ix, Iy, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(Ix, Iy, ColoreInterno)
                        End If
                    Next Ix
                Else
                    For Ix = x2 To x1
                        If Ix = x1 Or Ix = x2 Then
                            SupportoGrafico.SetPixel(Ix, Iy, ColoreEsterno)
                        ElseIf Iy = y1 Or Iy = y2 Then
                            SupportoGrafico.SetPixel(Ix, Iy, ColoreEsterno)
                        Else
                            SupportoGrafico.SetPixel(Ix, Iy, ColoreInterno)
                        End If
                    Next Ix
                End If

            Next Iy
        End If


    End Sub


#Region " RECUPERA DATI MODULO STAMPA "

    ''' <summary>
    ''' Returns True only if the connection opens, both queries run, and the form row exists. Every
    ''' failure is shown in a message box before returning, so callers need only test the result.
    ''' </summary>
    Public Function RecuperaDatiModuloStampa() As Boolean

        Dim ConnessioneLocale As SqlConnection

        Dim ComandoLocale As SqlCommand

        Dim ReaderLocale As SqlDataReader = Nothing

        Dim blnErrore As Boolean
        Dim strErrore As String

        Dim MyQuery As String = ""

        strErrore = ""

        'MODULO STAMPA.........................................
        ConnessioneLocale = New SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))

        Try
            ConnessioneLocale.Open()
        Catch excG As Exception
            blnErrore = True
            strErrore = excG.Message
        End Try

        If Not blnErrore Then

            ' count(*) always yields one row, so a form with no pages sets NumeroPagineNelModulo
            ' to 0 instead of leaving it unchanged.
            MyQuery = "Select count(*) as NumeroRecord"
            MyQuery = MyQuery & " from ModuliStampaPagine"
            MyQuery = MyQuery & " where SIDModuloStampa = @SIDModuloStampa"

            ComandoLocale = New SqlCommand(MyQuery, ConnessioneLocale)
            ComandoLocale.Parameters.AddWithValue("@SIDModuloStampa", Me.SIDModuloStampaChiamateSelezionato)

            Try
                ReaderLocale = ComandoLocale.ExecuteReader
            Catch excG As Exception
                blnErrore = True
                strErrore = excG.Message
            End Try

            If Not blnErrore Then

                With ReaderLocale

                    If .HasRows Then

                        .Read()

                        Me.NumeroPagineNelModulo = .GetInt32(0)

                    End If

                    ' The reader must be closed before the next command runs on the same
                    ' connection, because a connection without MARS allows only one open reader.
                    .Close()

                End With

                MyQuery = "Select DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight"
                MyQuery = MyQuery & " from ModuliStampa"
                MyQuery = MyQuery & " where SIDModuloStampa = @SIDModuloStampa"

                ComandoLocale = New SqlCommand(MyQuery, ConnessioneLocale)
                ComandoLocale.Parameters.AddWithValue("@SIDModuloStampa", Me.SIDModuloStampaChiamateSelezionato)

                Try
                    ReaderLocale = ComandoLocale.ExecuteReader
                Catch excG As Exception
                    blnErrore = True
                    strErrore = excG.Message
                End Try

                If Not blnErrore Then

                    With ReaderLocale

                        If .HasRows Then

                            .Read()

                            ' Width and height are read by position 2 and 3, so the order of the
                            ' select list must stay as written.
                            Me.PaginaWidth = .GetInt32(2)
                            Me.PaginaHeight = .GetInt32(3)

                        Else

                            ' A form that is not found is reported by this message and makes the
                            ' function return False.
                            blnErrore = True
                            MsgBox(My.Resources.Il_modulo_specificato_non_è_stato_trovato_nel_database, MsgBoxStyle.Critical, My.Resources.Attenzione)

                        End If

                        .Close()

                    End With

                Else

                    MsgBox(strErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End If

            Else

                ' A failure of the page-count query ends up here, and the form query is then
                ' skipped.
                MsgBox(strErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            ' The connection is closed only on this path, where it was opened.
            ConnessioneLocale.Close()

        Else

            MsgBox(strErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        Return Not blnErrore

    End Function

#End Region

    ''' <summary>
    ''' Reads the alarm threshold into the ByRef argument from a read-only key under
    ''' HKEY_CURRENT_USER. It returns False when the key is absent or the stored value cannot be
    ''' converted to Integer. A missing value comes back as Nothing and converts to 0, so that case
    ''' still returns True.
    ''' </summary>
    Public Function LeggiChiaveLogiXticaAllarmeChiamate(ByRef ValoreAllarmeChiamate As Integer) As Boolean

        Dim rk As Microsoft.Win32.RegistryKey

        'APRE LA CHIAVE PER LEGGERE IL VALORE DELL'ALLARME CHIAMATE......................
        rk = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\LogiXtica\Varie", False)

        If Not rk Is Nothing Then

            Try
                ValoreAllarmeChiamate = rk.GetValue("AllarmeChiamate")

                Return True
            Catch ExcSql As Exception
                Return False
            Finally
                ' Finally also runs on both Return statements, so the key is closed on success and
                ' on failure.
                rk.Close()
            End Try

        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Wraps the reload in FinestraInCaricamento so that the combo changes it makes do not trigger
    ''' the recalculation handlers.
    ''' </summary>
    Public Sub RefreshChiamata()

        Me.FinestraInCaricamento = True

        ' Loading is skipped unless a positive timeout and both server and database names are set.
        ' And evaluates every operand.
        If Me.ConnectionTimeOut_internal > 0 And Me.NomeServer_internal <> "" And Me.NomeDataBase_internal <> "" Then

            Me.CaricaDatiLogiXbase()

        End If

        ' The error state is checked even when no load ran, so it shows whatever the last
        ' procedure call on LogiXSP_internal left.
        If Me.LogiXSP_internal.ErroreProcedura Then

            MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        Me.FinestraInCaricamento = False

    End Sub

    ''' <summary>
    ''' On a user change of priority, loads the response and fix minutes defined for this
    ''' organization, contract and priority. It shows them, then recalculates deadlines and marks
    ''' the call as modified.
    ''' </summary>
    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged

        Dim NuovoImageControlItem As ImageControlItem 'Tipo utilizzato...

        Dim ConnessioneLocale As SqlClient.SqlConnection

        Dim ComandoLocale As SqlClient.SqlCommand

        Dim ReaderLocale As SqlClient.SqlDataReader = Nothing

        Dim blnErrore As Boolean

        Dim strErrore As String

        Dim MyQuery As String

        If Not Me.FinestraInCaricamento Then

            ' The item's Tag holds the priority Guid, and the cast throws if no item is selected
            ' or the Tag is not a Guid.
            Me.SIDPriorità = CType(Me.ImageComboTipiPriorità.SelectedItem.Tag, Guid)

            'RICERCA DELLA RESPONSE E DEL FIX.....................................

            ConnessioneLocale = New SqlClient.SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))

            Try
                ConnessioneLocale.Open()
            Catch excG As Exception
                blnErrore = True
                strErrore = excG.Message
            End Try

            If Not blnErrore Then

                MyQuery = "Select MinutiResponse, MinutiFix"
                MyQuery = MyQuery & " from ContrattiTipiPriorità"
                MyQuery = MyQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
                MyQuery = MyQuery & "   and SIDContratto = @SIDContratto"
                MyQuery = MyQuery & "   and SIDPriorità = @SIDPriorita"

                ComandoLocale = New SqlClient.SqlCommand(MyQuery, ConnessioneLocale)
                ComandoLocale.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
                ComandoLocale.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
                ComandoLocale.Parameters.AddWithValue("@SIDPriorita", Me.SIDPriorità)

                Try
                    ReaderLocale = ComandoLocale.ExecuteReader
                Catch excG As Exception
                    blnErrore = True
                    strErrore = excG.Message
                End Try

                If Not blnErrore Then

                    With ReaderLocale

                        If .HasRows Then

                            .Read()

                            ' GetInt16 needs smallint columns; a wider type would throw here.
                            Me.MinutiResponse = .GetInt16(0)
                            Me.MinutiFix = .GetInt16(1)

                        Else

                            Me.MinutiResponse = 0 'settato a zero se il contratto non ha varchi..
                            Me.MinutiFix = 0 'settato a zero se il contratto non ha varchi..

                        End If

                        .Close()

                    End With

                Else

                    ' When the minutes query fails, a blocked priority item carrying GUID_NULLO is
                    ' added and the combo is disabled. Deadlines are then computed for that null
                    ' priority with zero minutes.
                    NuovoImageControlItem = New ImageControlItem

                    NuovoImageControlItem.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)

                    Me.SIDPriorità = GUID_NULLO

                    NuovoImageControlItem.Text = Me.SIDPriorità.ToString

                    NuovoImageControlItem.Tag = Me.SIDPriorità

                    Me.ImageComboTipiPriorità.AddItem(NuovoImageControlItem)

                    Me.ImageComboTipiPriorità.Enabled = False

                    Me.MinutiResponse = 0 'settato a zero se il contratto non ha varchi..
                    Me.MinutiFix = 0 'settato a zero se il contratto non ha varchi..

                End If

                ' These labels are updated here, or zeroed in the Else branch below when the
                ' connection fails. Deadlines are still recomputed below either way, and that step
                ' reports the failure.
                Me.LabelMinutiResponse1.Text = Me.MinutiResponse
                Me.LabelMinutiFix1.Text = Me.MinutiFix

                ConnessioneLocale.Close()

            Else

                Me.MinutiResponse = 0
                Me.MinutiFix = 0
                Me.LabelMinutiResponse1.Text = Me.MinutiResponse
                Me.LabelMinutiFix1.Text = Me.MinutiFix

            End If

            ' Runs on every path through this handler, including the failures above, so the
            ' deadline labels always match the current selection.
            CambiaScadenzeChiamata(Me.DataApertura, Me.DataAssegnazione, Me.DataSospensione, Me.DataChiusura, Me.SIDOrganizzazione, Me.SIDContratto, Me.SIDPriorità, Me.SIDCopertura, Me.SIDHardware, Me.SIDSospensione)

            ModificaValori()

        End If

    End Sub

    Private Sub ImageComboTipiCopertura_Load(ByVal sender As Object, ByVal e As EventArgs) Handles ImageComboTipiCopertura.Load

    End Sub

    ''' <summary>
    ''' On a user change of coverage, resets the chart to its base image, draws the coverage chart
    ''' on it, and then recalculates deadlines.
    ''' </summary>
    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged

        If Not Me.FinestraInCaricamento Then
            Me.SIDCopertura = CType(Me.ImageComboTipiCopertura.SelectedItem.Tag, Guid)

            ' The previous image is kept so it can be disposed once replaced, which frees its GDI
            ' memory.
            Dim ImmaginePrecedente As Image = Me.PictureBoxGrafico.Image
            ' A clone is assigned so the hidden base image stays unchanged for the next redraw.
            ' Without the reset, DisegnaGrafico would draw over the old chart.
            Me.PictureBoxGrafico.Image = CType(Me.PictureBoxGraficoNascosto.Image.Clone, Image)
            If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()

            ' Drawing must come after the reset above and uses the newly stored SIDCopertura.
            Me.DisegnaGrafico(Me.SIDOrganizzazione, Me.SIDContratto, Me.SIDCopertura)

            Me.CambiaScadenzeChiamata(Me.DataApertura, Me.DataAssegnazione, Me.DataSospensione, Me.DataChiusura, Me.SIDOrganizzazione, Me.SIDContratto, Me.SIDPriorità, Me.SIDCopertura, Me.SIDHardware, Me.SIDSospensione)

            Me.ModificaValori()

        End If

    End Sub

    ''' <summary>
    ''' Asks the database for the response and fix limit dates of the call and shows them. It then
    ''' sets the two status labels by comparing those limits with now, the assignment date, the
    ''' closure date and the suspension state. DATA_DUMMY marks a date that is not set.
    ''' </summary>
    Private Sub CambiaScadenzeChiamata(ByVal DataAperturaChiamata As DateTime, ByVal DataAssegnazioneChiamata As DateTime, ByVal DataSospensioneChiamata As DateTime, ByVal DataChiusuraChiamata As DateTime, ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid, ByVal Copertura As Guid, ByVal Hardware As Guid, ByVal Sospensione As Guid)

        Dim ConnessioneLocale As SqlClient.SqlConnection

        Dim ComandoLocale As SqlClient.SqlCommand

        Dim ReaderLocale As SqlClient.SqlDataReader = Nothing

        Dim blnErrore As Boolean

        Dim strErrore As String

        Dim MyQuery As String

        Dim DataResponseLimite As Date

        Dim DataFixLimite As Date

        Dim Anno As String
        Dim Mese As String
        Dim Giorno As String
        Dim Ora As String
        Dim Minuti As String

        ' The opening date is split into zero-padded parts for an ODBC timestamp literal, with
        ' seconds always sent as 00. For example, hour 9 and minute 5 become "09:05:00.000".
        Anno = Microsoft.VisualBasic.Right("0000" & Year(DataAperturaChiamata), 4)

        Mese = Microsoft.VisualBasic.Right("00" & Month(DataAperturaChiamata), 2)

        Giorno = Microsoft.VisualBasic.Right("00" & DateAndTime.Day(DataAperturaChiamata), 2)

        Ora = Microsoft.VisualBasic.Right("00" & Hour(DataAperturaChiamata), 2)

        Minuti = Microsoft.VisualBasic.Right("00" & Minute(DataAperturaChiamata), 2)

        MyQuery = "Select dbo.FNDateResponseLimit(@Organizzazione,"

        ' From database version 3.0.0 on, both functions take the reference year and call number
        ' after the organization. Older schemas use the shorter argument list.
        If Me.VersioneDataBase_internal >= New System.Version(3, 0, 0) Then

            MyQuery = MyQuery & "@AnnoRiferimento,"

            MyQuery = MyQuery & "@NumeroChiamata,"

        End If


        MyQuery = MyQuery & " @Contratto,"

        MyQuery = MyQuery & " @Copertura,"

        MyQuery = MyQuery & " @Priorita,"

        MyQuery = MyQuery & " @Hardware,"

        ' The date goes into the text as a literal, while the Guids are passed as parameters.
        MyQuery = MyQuery & " { ts '" & Anno & "-" & Mese & "-" & Giorno & " " & Ora & ":" & Minuti & ":00.000' }) as DataResponseLimiteIpotetica,"

        MyQuery = MyQuery & "dbo.FNDateFixLimit(@Organizzazione,"

        If Me.VersioneDataBase_internal >= New System.Version(3, 0, 0) Then

            MyQuery = MyQuery & "@AnnoRiferimento,"

            MyQuery = MyQuery & "@NumeroChiamata,"

        End If

        MyQuery = MyQuery & " @Contratto,"

        MyQuery = MyQuery & " @Copertura,"

        MyQuery = MyQuery & " @Priorita,"

        MyQuery = MyQuery & " @Hardware,"

        MyQuery = MyQuery & " { ts '" & Anno & "-" & Mese & "-" & Giorno & " " & Ora & ":" & Minuti & ":00.000' }) as DataFixLimiteIpotetica"

        ConnessioneLocale = New SqlClient.SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))

        Try
            ConnessioneLocale.Open()
        Catch excG As Exception
            blnErrore = True
            strErrore = excG.Message
        End Try

        If Not blnErrore Then

            ComandoLocale = New SqlClient.SqlCommand(MyQuery, ConnessioneLocale)
            ComandoLocale.Parameters.AddWithValue("@Organizzazione", Organizzazione)
            ' These two parameters are added in every case. On older schemas they are declared but
            ' not referenced by the query text, which SQL Server accepts.
            ComandoLocale.Parameters.AddWithValue("@AnnoRiferimento", Me.AnnoRiferimento)
            ComandoLocale.Parameters.AddWithValue("@NumeroChiamata", Me.NumeroChiamata)
            ComandoLocale.Parameters.AddWithValue("@Contratto", Contratto)
            ComandoLocale.Parameters.AddWithValue("@Copertura", Copertura)
            ComandoLocale.Parameters.AddWithValue("@Priorita", Priorità)
            ComandoLocale.Parameters.AddWithValue("@Hardware", Hardware)

            Try
                ReaderLocale = ComandoLocale.ExecuteReader
            Catch excG As Exception
                blnErrore = True
                strErrore = excG.Message
            End Try

            If Not blnErrore Then

                With ReaderLocale

                    ' If the query returns no row, both limits keep Date's default value.
                    ' That value is displayed, and the statuses below are computed against it.
                    If .HasRows Then

                        .Read()
                        DataResponseLimite = .GetDateTime(0)
                        DataFixLimite = .GetDateTime(1)

                    End If

                    .Close()

                End With

            End If

            ConnessioneLocale.Close()

        End If

        ' On a failed connection or query the error is shown and the labels are blanked, so no
        ' deadline or status of an earlier computation is left on screen.
        If blnErrore Then
            MsgBox(strErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Me.LabelScadenzaRisposta2.Text = ""
            Me.LabelScadenzaChiusura2.Text = ""
            Me.LabelRispostaScaduta.Text = ""
            Me.LabelChiusuraScaduta.Text = ""
            Exit Sub
        End If

        ' FormatoDataOraLunga_internal sets how both limits are displayed.
        Me.LabelScadenzaRisposta2.Text = Format(DataResponseLimite, FormatoDataOraLunga_internal)
        Me.LabelScadenzaChiusura2.Text = Format(DataFixLimite, FormatoDataOraLunga_internal)


        ' A call that is not suspended gets separate response and fix statuses. A suspended call
        ' gets the same suspension status in both labels.
        If DataSospensioneChiamata = DATA_DUMMY Then

            ' For an unassigned call the response status depends on time left. With
            ' AllarmeChiamate = 60, a limit 30 minutes ahead gives 30 < 60 and shows URGENTE in
            ' yellow. A limit 10 minutes past gives -10 < 60 with now past the limit, and shows
            ' Scaduta in red.
            If DataAssegnazioneChiamata = DATA_DUMMY Then

                ' DateDiff by minute counts minute boundaries crossed, and is negative once the
                ' limit has passed.
                If Microsoft.VisualBasic.DateDiff(Microsoft.VisualBasic.DateInterval.Minute, Date.Now, DataResponseLimite) < Me.AllarmeChiamate Then

                    If Date.Now > DataResponseLimite Then

                        Me.LabelRispostaScaduta.Text = My.Resources.Scaduta

                        Me.LabelRispostaScaduta.BackColor = Color.Red

                        Me.LabelRispostaScaduta.ForeColor = Color.Black

                    Else

                        Me.LabelRispostaScaduta.Text = My.Resources.URGENTE

                        Me.LabelRispostaScaduta.BackColor = Color.Yellow

                        Me.LabelRispostaScaduta.ForeColor = Color.Black

                    End If

                Else

                    Me.LabelRispostaScaduta.Text = My.Resources.Nei_termini

                    Me.LabelRispostaScaduta.BackColor = Color.White

                    Me.LabelRispostaScaduta.ForeColor = Color.Black

                End If

            ElseIf DataAssegnazioneChiamata > DataResponseLimite Then

                Me.LabelRispostaScaduta.Text = My.Resources.Assegnata_fuori_termine

                Me.LabelRispostaScaduta.BackColor = Color.Red

                Me.LabelRispostaScaduta.ForeColor = Color.Black

            Else

                Me.LabelRispostaScaduta.Text = My.Resources.Assegnata_nei_termini

                Me.LabelRispostaScaduta.BackColor = Color.White

                Me.LabelRispostaScaduta.ForeColor = Color.Black

            End If

            ' The fix status follows the same rules, with the closure date in place of the
            ' assignment date.
            If DataChiusuraChiamata = DATA_DUMMY Then

                If Microsoft.VisualBasic.DateDiff(Microsoft.VisualBasic.DateInterval.Minute, Date.Now, DataFixLimite) < Me.AllarmeChiamate Then

                    If Date.Now > DataFixLimite Then

                        Me.LabelChiusuraScaduta.Text = My.Resources.Scaduta

                        Me.LabelChiusuraScaduta.BackColor = Color.Red

                        Me.LabelChiusuraScaduta.ForeColor = Color.Black

                    Else

                        Me.LabelChiusuraScaduta.Text = My.Resources.URGENTE

                        Me.LabelChiusuraScaduta.BackColor = Color.Yellow

                        Me.LabelChiusuraScaduta.ForeColor = Color.Black

                    End If

                Else

                    Me.LabelChiusuraScaduta.Text = My.Resources.Nei_termini

                    Me.LabelChiusuraScaduta.BackColor = Color.White

                    Me.LabelChiusuraScaduta.ForeColor = Color.Black

                End If

            ElseIf DataChiusuraChiamata > DataFixLimite Then

                Me.LabelChiusuraScaduta.Text = My.Resources.Chiusa_fuori_termine

                Me.LabelChiusuraScaduta.BackColor = Color.Red

                Me.LabelChiusuraScaduta.ForeColor = Color.Black

            Else

                Me.LabelChiusuraScaduta.Text = My.Resources.Chiusa_nei_termini

                Me.LabelChiusuraScaduta.BackColor = Color.White

                Me.LabelChiusuraScaduta.ForeColor = Color.Black

            End If

        Else

            ' For a suspended call, closure takes precedence; otherwise the system suspension type
            ' wins over the assignment state.
            If DataChiusuraChiamata = DATA_DUMMY Then

                ' This test reads the fields Me.SIDSospensione and Me.DataAssegnazione, not the
                ' Sospensione and DataAssegnazioneChiamata parameters. The callers shown pass
                ' those same fields.
                If Me.SIDSospensione = GUID_SISTEMA Then

                    Me.LabelRispostaScaduta.Text = My.Resources.Sospensione_amministrativa

                    Me.LabelRispostaScaduta.BackColor = Color.White

                    Me.LabelRispostaScaduta.ForeColor = Color.Blue

                    Me.LabelChiusuraScaduta.Text = My.Resources.Sospensione_amministrativa

                    Me.LabelChiusuraScaduta.BackColor = Color.White

                    Me.LabelChiusuraScaduta.ForeColor = Color.Blue

                Else

                    If DataAssegnazione = DATA_DUMMY Then

                        Me.LabelRispostaScaduta.Text = My.Resources.Sospesa_da_assegnare

                        Me.LabelRispostaScaduta.BackColor = Color.White

                        Me.LabelRispostaScaduta.ForeColor = Color.Blue

                        Me.LabelChiusuraScaduta.Text = My.Resources.Sospesa_da_assegnare

                        Me.LabelChiusuraScaduta.BackColor = Color.White

                        Me.LabelChiusuraScaduta.ForeColor = Color.Blue

                    Else

                        Me.LabelRispostaScaduta.Text = My.Resources.Sospesa_assegnata

                        Me.LabelRispostaScaduta.BackColor = Color.White

                        Me.LabelRispostaScaduta.ForeColor = Color.Blue

                        Me.LabelChiusuraScaduta.Text = My.Resources.Sospesa_assegnata

                        Me.LabelChiusuraScaduta.BackColor = Color.White

                        Me.LabelChiusuraScaduta.ForeColor = Color.Blue

                    End If

                End If

            Else

                Me.LabelRispostaScaduta.Text = My.Resources.Sospesa_chiusa

                Me.LabelRispostaScaduta.BackColor = Color.White

                Me.LabelRispostaScaduta.ForeColor = Color.Blue

                Me.LabelChiusuraScaduta.Text = My.Resources.Sospesa_chiusa

                Me.LabelChiusuraScaduta.BackColor = Color.White

                Me.LabelChiusuraScaduta.ForeColor = Color.Blue

            End If

        End If
    End Sub

    ''' <summary>
    ''' Cancelling every collapse keeps the tree always expanded.
    ''' </summary>
    Private Sub Albero_BeforeCollapse(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles Albero.BeforeCollapse

        e.Cancel = True

    End Sub

    ''' <summary>
    ''' Cancelling label edits keeps node text read-only.
    ''' </summary>
    Private Sub Albero_BeforeLabelEdit(ByVal sender As Object, ByVal e As NodeLabelEditEventArgs) Handles Albero.BeforeLabelEdit

        e.CancelEdit = True

    End Sub

    ''' <summary>
    ''' Adds the selected accessory service to this call through a stored procedure and reloads the
    ''' list on success. It warns instead when nothing is selected.
    ''' </summary>
    Private Sub ButtonAggiungiServizio_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAggiungiServizio.Click

        Dim UnoIdAncora As Guid

        If Me.ImageComboServiziAccessori.SelectedIndex >= 0 Then

            UnoIdAncora = CType(Me.ImageComboServiziAccessori.SelectedItem.Tag, Guid)

            ' The year and number are narrowed to Short and Integer, and the conversion throws if
            ' a value is out of range.
            Me.LogiXSP_internal.SPServizioAccessorioAggiungi(Me.NomeServer_internal, Me.NomeDataBase_internal, False, Me.SIDOrganizzazione, GUID_NULLO, CType(Me.AnnoRiferimento, Short), CType(Me.NumeroChiamata, Integer), UnoIdAncora)

            If Not Me.LogiXSP_internal.ErroreProcedura Then

                ' The list is reloaded only after a successful insert, so on failure it keeps its
                ' earlier contents.
                Call CaricaServiziAccessori()

            Else

                MsgBox(Me.LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If
        Else
            MsgBox(My.Resources.Selezionare_prima_un_servizio, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub


    ''' <summary>
    ''' Opens the assignment dialog for this call. Only a True result raises ValoriGiàModificati and
    ''' reloads the assigned operator and the call status, so cancelling leaves the control
    ''' unchanged.
    ''' </summary>
    Private Sub ButtonAssegnaChiamata_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAssegnaChiamata.Click

        Dim ResultDialog As Boolean

        Dim FormAssegnazioneChiamate As New FormAssegnazioneChiamata250

        ResultDialog = FormAssegnazioneChiamate.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.VersioneDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione, CType(Me.AnnoRiferimento, Short), CType(Me.NumeroChiamata, Integer))

        If ResultDialog Then

            RaiseEvent ValoriGiàModificati()

            Me.CaricaDatiOperatoreAssegnato()

            Me.CaricaDatiStatoChiamata()

        End If

    End Sub

End Class
