' Loads the change log of one object for the current organisation from SQL Server and shows it as
' an HTML page in OggettoBrowser. Rows come from PostazioniLogModifiche or HardwareLogModifiche,
' and each row becomes a fragment produced by the matching RecuperaStringaHTML helper. The 350/351
' loaders work in a fixed order on one connection. They first count the rows to size
' ProgressBarCaricamentoDati, then ask for confirmation when the count exceeds
' NUMERO_DI_MODIFICHE_LIMITE, then read the rows while calling Application.DoEvents. They stop
' early when SwRichiestaChiusuraForm_internal becomes True, then save the page under a random file
' name and navigate to it. CaricaDatiModificheHardware chooses the simpler 250 loader for
' databases below version 3.5.0. Every loader records a failure in swErrore, shows one message box
' and skips the remaining database steps.
Imports System.Data.SqlClient
Imports System.Text
Partial Public Class FormLogModifiche
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Uses two queries on one connection, a count and then the row list, both filtered on
    ''' SIDOrganizzazione_internal and SIDPostazione_internal. On a database error the page is still
    ''' saved and navigated, and it holds only what was built before the failure.
    ''' </summary>
    Private Sub CaricaDatiModifichePostazione350()
        Dim SQLConn As SqlConnection
        Dim SQLComm As SqlCommand
        ' Starts as Nothing because it is assigned inside a Try; it is read only when swErrore is
        ' still False.
        Dim SQLReader As SqlDataReader = Nothing
        Dim comando As String
        ' Stays True once set, so each later step checks it and is skipped after the first
        ' failure.
        Dim swErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim ProgressivoModifica As Integer
        Dim DataModifica As Date
        Dim Operatore As String
        ' Column index walked 0, 1, 2 for each row, in the same order as the select list.
        Dim CodaTemp As Integer
        Dim AllRecordsHTML As New StringBuilder
        ' Defaults to Yes so that lists at or below the limit load without asking the user.
        Dim rispostaUtente As DialogResult = Windows.Forms.DialogResult.Yes

        'Il Testo del form standard
        Text = My.Resources.Elenco_modifiche_postazione
        '
        '###
        '###########################################################################################
        '
        SQLConn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        '
        ProgressBarCaricamentoDati.Visible = True
        '
        Try
            ' A failed open is recorded instead of thrown, so control still reaches the cleanup at
            ' the end of the method.
            SQLConn.Open()
        Catch ex As Exception
            swErrore = True
            MessaggioErrore = ex.Message
        End Try
        '
        If Not swErrore Then
            '
            comando = "Select count(*) from PostazioniLogModifiche"
            ' The filter matches the row query below, so the count equals the number of rows the
            ' loop will read, unless rows change between the two queries.
            comando &= " where SIDOrganizzazione = @SIDOrganizzazione"
            comando &= "   and SIDPostazione = @SIDPostazione"
            '
            SQLComm = New SqlCommand(comando, SQLConn)
            ' AddWithValue takes the SQL type from the runtime type of the field's value.
            SQLComm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            SQLComm.Parameters.AddWithValue("@SIDPostazione", SIDPostazione_internal)
            '
            Try
                ' The count is read through a reader, which must be closed before the second
                ' command. Without MARS, a SqlConnection allows only one open reader.
                SQLReader = SQLComm.ExecuteReader
            Catch ex As Exception
                swErrore = True
                MessaggioErrore = ex.Message
            End Try
            '
            If Not swErrore Then
                With SQLReader
                    ' count(*) returns exactly one row whenever the query succeeds. Maximum is
                    ' changed only in that case and otherwise keeps the value it already had.
                    If .HasRows Then
                        .Read()
                        ' For example, 37 logged changes give Maximum = 37, and the bar then
                        ' advances one step per row read.
                        ProgressBarCaricamentoDati.Maximum = .GetInt32(0)
                    End If
                    .Close()
                End With
            Else
                ' Count failure: swErrore stays True, so the confirmation and the row query below
                ' are both skipped.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            '
            If Not swErrore Then
                '
                If ProgressBarCaricamentoDati.Maximum > NUMERO_DI_MODIFICHE_LIMITE Then
                    ' Asked only when the count is strictly greater than the limit, so a count
                    ' equal to the limit loads silently. The CType works because Yes has the same
                    ' numeric value in MsgBoxResult and DialogResult.
                    rispostaUtente = CType(MsgBox(My.Resources.Questo_oggetto_ha_un_considerevole_numero_di_modifiche & " (" & ProgressBarCaricamentoDati.Maximum & "). " & My.Resources.La_visualizzazione_dell_elenco_potrebbe_richiedere_molto_tempo & ". " & My.Resources.Confermi_la_richiesta, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione), Windows.Forms.DialogResult)
                End If
                '
                If rispostaUtente = Windows.Forms.DialogResult.Yes Then
                    ' suser_sname turns the SID stored in SIDOperatoreModifica into a login name.
                    ' It returns NULL when the SID cannot be resolved, and the loop handles that
                    ' case.
                    comando = "Select ProgressivoModifica, DataModifica, suser_sname(SIDOperatoreModifica)"
                    comando &= " from PostazioniLogModifiche"
                    comando &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    comando &= "   and SIDPostazione = @SIDPostazione"
                    '
                    SQLComm = New SqlCommand(comando, SQLConn)
                    SQLComm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                    SQLComm.Parameters.AddWithValue("@SIDPostazione", SIDPostazione_internal)
                    '
                    Try
                        ' Runs only after the count reader has been closed, as the connection
                        ' needs.
                        SQLReader = SQLComm.ExecuteReader
                    Catch ex As Exception
                        swErrore = True
                        MessaggioErrore = ex.Message
                    End Try
                    '
                    If Not swErrore Then
                        '
                        With SQLReader
                            ' The title and spacing are written even when no rows follow, so an
                            ' empty list still shows a heading.
                            AllRecordsHTML.Append("<font face=""verdana"" size=""3""><u>" & My.Resources.Elenco_modifiche_postazione & "</u>")
                            AllRecordsHTML.Append("<br /><br /><br />")
                            '
                            If .HasRows Then
                                ' Counts the rows actually appended; it is independent of the
                                ' earlier count and drives the progress bar.
                                Dim totaleModificheEffettuate As Integer = 0
                                '
                                Do While .Read
                                    '
                                    If SwRichiestaChiusuraForm_internal Then
                                        '
                                        Exit Do
                                        '
                                    End If
                                    '
                                    Application.DoEvents()
                                    '
                                    CodaTemp = 0
                                    '
                                    ProgressivoModifica = .GetInt32(CodaTemp)
                                    ' Moves to column 1 (DataModifica) and then to column 2 (the
                                    ' resolved operator name).
                                    CodaTemp += 1
                                    DataModifica = .GetDateTime(CodaTemp)
                                    CodaTemp += 1
                                    Try
                                        ' A NULL name makes GetString throw before Trim runs, so
                                        ' the catch below supplies the placeholder.
                                        Operatore = Trim(.GetString(CodaTemp))
                                    Catch ex As Exception
                                        ' Placeholder shown for any operator that cannot be read
                                        ' as a string.
                                        Operatore = "---\---"
                                    End Try
                                    '
                                    AllRecordsHTML.Append(RecuperaStringaHTMLModificaPostazione350(SIDOrganizzazione_internal, SIDPostazione_internal, ProgressivoModifica, DataModifica, Operatore))
                                    totaleModificheEffettuate += 1
                                    ' Math.Min keeps Value inside the bar's range, because setting
                                    ' Value above Maximum throws. For example, with Maximum 10 and
                                    ' an 11th row added after the count, Value stays at 10.
                                    ProgressBarCaricamentoDati.Value = Math.Min(totaleModificheEffettuate, ProgressBarCaricamentoDati.Maximum)
                                    '
                                Loop
                                '
                            Else
                                '
                                AllRecordsHTML.Append("<font face=""verdana"" size=""2"">")
                                ' Shown only when the row query succeeded but returned no rows.
                                AllRecordsHTML.Append("<strong>" & My.Resources.Non_ci_sono_modifiche_per_l_oggetto_selezionato & ".</strong>")
                                '
                            End If
                            '
                            .Close()
                            '
                        End With
                        '
                    Else
                        ' Row query failure; the page still gets the empty builder at the end.
                        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    '
                Else
                    '
                    MsgBox(My.Resources.La_richiesta_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    ' Setting the flag makes the final block skip saving and navigating; it is the
                    ' same flag the row loop checks to stop early.
                    SwRichiestaChiusuraForm_internal = True
                    ' The rest of the method still runs after Close returns: the bar is hidden and
                    ' the connection is disposed.
                    Close()
                    '
                End If
                '
            End If
            '
        Else
            ' Reached only when the connection could not be opened.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        '
        SQLConn.Dispose()
        ' Skipped when the user declined or when the flag stopped the loop, so a partly read list
        ' is never shown.
        If Not SwRichiestaChiusuraForm_internal Then
            ' The builder is saved to a file with a fresh 12-character random name, and the value
            ' returned by the save is passed to Navigate.
            OggettoBrowser.Navigate(ModuliComuni_internal.SalvaOggettoHTMLPerElencoModifiche(AllRecordsHTML, ModuliComuni_internal.GenerateRandomString(12) & ".htm"))
        End If
        ' Runs on every path, including errors and a declined confirmation.
        ProgressBarCaricamentoDati.Visible = False
        '
        '###########################################################################################
        '
        Cursor = Cursors.Default
        '
    End Sub

    ''' <summary>
    ''' Same flow as CaricaDatiModifichePostazione350, except that rows are formatted by
    ''' RecuperaStringaHTMLModificaPostazione351 and the connection is disposed last, after the
    ''' cursor is reset.
    ''' </summary>
    Private Sub CaricaDatiModifichePostazione351()
        Dim SQLConn As SqlConnection
        Dim SQLComm As SqlCommand
        Dim SQLReader As SqlDataReader = Nothing
        Dim comando As String
        Dim swErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim ProgressivoModifica As Integer
        Dim DataModifica As Date
        Dim Operatore As String
        Dim CodaTemp As Integer
        Dim AllRecordsHTML As New StringBuilder
        Dim rispostaUtente As DialogResult = Windows.Forms.DialogResult.Yes

        'Il Testo del form standard
        Text = My.Resources.Elenco_modifiche_postazione
        '
        '###
        '###########################################################################################
        '
        SQLConn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        '
        ProgressBarCaricamentoDati.Visible = True
        '
        Try
            SQLConn.Open()
        Catch ex As Exception
            swErrore = True
            MessaggioErrore = ex.Message
        End Try
        '
        If Not swErrore Then
            '
            comando = "Select count(*) from PostazioniLogModifiche"
            comando &= " where SIDOrganizzazione = @SIDOrganizzazione"
            comando &= "   and SIDPostazione = @SIDPostazione"
            '
            SQLComm = New SqlCommand(comando, SQLConn)
            SQLComm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            SQLComm.Parameters.AddWithValue("@SIDPostazione", SIDPostazione_internal)
            '
            Try
                SQLReader = SQLComm.ExecuteReader
            Catch ex As Exception
                swErrore = True
                MessaggioErrore = ex.Message
            End Try
            '
            If Not swErrore Then
                With SQLReader
                    If .HasRows Then
                        .Read()
                        ProgressBarCaricamentoDati.Maximum = .GetInt32(0)
                    End If
                    .Close()
                End With
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            '
            If Not swErrore Then
                '
                If ProgressBarCaricamentoDati.Maximum > NUMERO_DI_MODIFICHE_LIMITE Then
                    rispostaUtente = CType(MsgBox(My.Resources.Questo_oggetto_ha_un_considerevole_numero_di_modifiche & " (" & ProgressBarCaricamentoDati.Maximum & "). " & My.Resources.La_visualizzazione_dell_elenco_potrebbe_richiedere_molto_tempo & ". " & My.Resources.Confermi_la_richiesta, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione), Windows.Forms.DialogResult)
                End If
                '
                If rispostaUtente = Windows.Forms.DialogResult.Yes Then
                    comando = "Select ProgressivoModifica, DataModifica, suser_sname(SIDOperatoreModifica)"
                    comando &= " from PostazioniLogModifiche"
                    comando &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    comando &= "   and SIDPostazione = @SIDPostazione"
                    '
                    SQLComm = New SqlCommand(comando, SQLConn)
                    SQLComm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                    SQLComm.Parameters.AddWithValue("@SIDPostazione", SIDPostazione_internal)
                    '
                    Try
                        SQLReader = SQLComm.ExecuteReader
                    Catch ex As Exception
                        swErrore = True
                        MessaggioErrore = ex.Message
                    End Try
                    '
                    If Not swErrore Then
                        '
                        With SQLReader
                            AllRecordsHTML.Append("<font face=""verdana"" size=""3""><u>" & My.Resources.Elenco_modifiche_postazione & "</u>")
                            AllRecordsHTML.Append("<br /><br /><br />")
                            '
                            If .HasRows Then
                                Dim totaleModificheEffettuate As Integer = 0
                                '
                                Do While .Read
                                    '
                                    If SwRichiestaChiusuraForm_internal Then
                                        '
                                        Exit Do
                                        '
                                    End If
                                    '
                                    Application.DoEvents()
                                    '
                                    CodaTemp = 0
                                    '
                                    ProgressivoModifica = .GetInt32(CodaTemp)
                                    CodaTemp += 1
                                    DataModifica = .GetDateTime(CodaTemp)
                                    CodaTemp += 1
                                    Try
                                        ' String.Trim here has the same NULL behaviour as Trim()
                                        ' above: GetString throws first, and the catch handles it.
                                        Operatore = .GetString(CodaTemp).Trim
                                    Catch ex As Exception
                                        Operatore = "---\---"
                                    End Try
                                    '
                                    AllRecordsHTML.Append(RecuperaStringaHTMLModificaPostazione351(SIDOrganizzazione_internal, SIDPostazione_internal, ProgressivoModifica, DataModifica, Operatore))
                                    ' Drives the bar exactly as in the 350 loader, clamped to
                                    ' Maximum on the next line.
                                    totaleModificheEffettuate += 1
                                    ProgressBarCaricamentoDati.Value = Math.Min(totaleModificheEffettuate, ProgressBarCaricamentoDati.Maximum)
                                    '
                                Loop
                                '
                            Else
                                '
                                AllRecordsHTML.Append("<font face=""verdana"" size=""2"">")
                                AllRecordsHTML.Append("<strong>" & My.Resources.Non_ci_sono_modifiche_per_l_oggetto_selezionato & ".</strong>")
                                '
                            End If
                            '
                            .Close()
                            '
                        End With
                        '
                    Else
                        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    '
                Else
                    '
                    MsgBox(My.Resources.La_richiesta_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    ' Prevents the save and navigate step below after the user declines.
                    SwRichiestaChiusuraForm_internal = True
                    Close()
                    '
                End If
                '
            End If
            '
        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        '
        If Not SwRichiestaChiusuraForm_internal Then
            ' Same random-file save and navigate as the 350 loader, run only when the flag is
            ' still False.
            OggettoBrowser.Navigate(ModuliComuni_internal.SalvaOggettoHTMLPerElencoModifiche(AllRecordsHTML, ModuliComuni_internal.GenerateRandomString(12) & ".htm"))
        End If
        ProgressBarCaricamentoDati.Visible = False
        '
        '###########################################################################################
        '
        Cursor = Cursors.Default
        ' Disposal happens here after the navigate call, so the connection stays open until the
        ' page has been handed to the browser.
        SQLConn.Dispose()
        '
    End Sub

    ''' <summary>
    ''' System.Version compares major, minor, build and revision in turn. For example, 3.4.9 selects
    ''' the 250 loader and 3.5.0 selects the 350 loader. A version built as New Version(3, 5) has an
    ''' undefined build of -1, which compares below 3.5.0 and so also selects the 250 loader.
    ''' </summary>
    Private Sub CaricaDatiModificheHardware()
        '
        If VersioneDatabase_internal < New Version(3, 5, 0) Then
            CaricaDatiModificheHardware250()
        Else
            CaricaDatiModificheHardware350()
        End If
        '
    End Sub

    ''' <summary>
    ''' A single row query with no count, no progress bar, no confirmation and no check of the close
    ''' flag. The page is built as a String and assigned straight to DocumentText instead of being
    ''' saved to a file.
    ''' </summary>
    Private Sub CaricaDatiModificheHardware250()
        Dim SQLConn As SqlConnection
        Dim SQLComm As SqlCommand
        Dim SQLReader As SqlDataReader = Nothing
        Dim comando As String
        Dim swErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim ProgressivoModifica As Integer
        Dim DataModifica As Date
        Dim Operatore As String
        ' The browser receives whatever this holds at the end, so a failure before the header
        ' leaves it with only its initial value.
        Dim OutPut As String = ""

        'Il Testo del form standard
        Text = My.Resources.Elenco_modifiche_oggetto_hardware
        '
        '###
        '###########################################################################################
        '
        SQLConn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        '
        Try
            SQLConn.Open()
        Catch ex As Exception
            swErrore = True
            MessaggioErrore = ex.Message
        End Try
        '
        If Not swErrore Then
            '
            comando = "Select ProgressivoModifica, DataModifica, suser_sname(SIDOperatoreModifica)"
            comando &= " from HardwareLogModifiche"
            comando &= " where SIDOrganizzazione = @SIDOrganizzazione"
            comando &= "   and SIDHardware = @SIDHardware"
            '
            SQLComm = New SqlCommand(comando, SQLConn)
            SQLComm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            ' Filters on SIDHardware_internal instead of a workstation SID; the rest of the filter
            ' is the same as in the workstation loaders.
            SQLComm.Parameters.AddWithValue("@SIDHardware", SIDHardware_internal)
            '
            Try
                ' The reader is the only one opened on this connection, so no earlier reader needs
                ' closing.
                SQLReader = SQLComm.ExecuteReader
            Catch ex As Exception
                swErrore = True
                MessaggioErrore = ex.Message
            End Try
            '
            If Not swErrore Then
                With SQLReader
                    OutPut = "<font face=""verdana"" size=""3""><u>" & My.Resources.Elenco_modifiche_oggetto_hardware & "</u>"
                    OutPut &= "<br /><br /><br />"
                    '
                    If .HasRows Then
                        Do While .Read
                            ' Fixed column indexes 0, 1 and 2 follow the select list directly.
                            ProgressivoModifica = .GetInt32(0)
                            DataModifica = .GetDateTime(1)
                            Try
                                ' A NULL name from suser_sname makes GetString throw, and the
                                ' catch substitutes the placeholder.
                                Operatore = Trim(.GetString(2))
                            Catch ex As Exception
                                Operatore = "---\---"
                            End Try
                            '
                            OutPut &= RecuperaStringaHTMLModificaHardware250(SIDOrganizzazione_internal, SIDHardware_internal, ProgressivoModifica, DataModifica, Operatore)
                        Loop
                    Else
                        ' Reached when the query succeeded but found no changes for this hardware
                        ' object.
                        OutPut &= "<font face=""verdana"" size=""2"">"
                        OutPut &= "<strong>" & My.Resources.Non_ci_sono_modifiche_per_l_oggetto_selezionato & ".</strong>"
                    End If
                    '
                    .Close()
                End With
            Else
                ' Query failure: OutPut stays at its initial value.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            '
        Else
            ' Reached only when the connection could not be opened.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        '
        SQLConn.Dispose()
        ' DocumentText is assigned after the connection is disposed; the whole page is already in
        ' memory.
        OggettoBrowser.DocumentText = OutPut
        '
        '###########################################################################################
        '
    End Sub

    ''' <summary>
    ''' Same flow as CaricaDatiModifichePostazione350, applied to HardwareLogModifiche and
    ''' SIDHardware_internal, with rows formatted by RecuperaStringaHTMLModificaHardware350.
    ''' </summary>
    Private Sub CaricaDatiModificheHardware350()
        Dim SQLConn As SqlConnection
        Dim SQLComm As SqlCommand
        Dim SQLReader As SqlDataReader = Nothing
        Dim comando As String
        Dim swErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim ProgressivoModifica As Integer
        Dim DataModifica As Date
        Dim Operatore As String
        Dim AllRecordsHTML As New StringBuilder
        Dim CodaTemp As Integer
        Dim rispostaUtente As DialogResult = Windows.Forms.DialogResult.Yes

        'Il Testo del form standard
        Text = My.Resources.Elenco_modifiche_oggetto_hardware
        '
        Cursor = Cursors.WaitCursor
        ' Lets the form repaint with the wait cursor before the connection open blocks the UI
        ' thread.
        Application.DoEvents()
        '
        '###
        '###########################################################################################
        '
        SQLConn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        '
        ProgressBarCaricamentoDati.Visible = True
        '
        Try
            SQLConn.Open()
        Catch ex As Exception
            swErrore = True
            MessaggioErrore = ex.Message
        End Try
        '
        If Not swErrore Then
            '
            comando = "select count(*) from HardwareLogModifiche"
            ' The filter matches the row query, so the count sizes the progress bar for the same
            ' set of rows.
            comando &= " where SIDOrganizzazione = @SIDOrganizzazione"
            comando &= "   and SIDHardware = @SIDHardware"
            '
            SQLComm = New SqlCommand(comando, SQLConn)
            SQLComm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            SQLComm.Parameters.AddWithValue("@SIDHardware", SIDHardware_internal)
            '
            Try
                ' This count reader is closed below before the row query opens a second reader on
                ' the same connection.
                SQLReader = SQLComm.ExecuteReader
            Catch ex As Exception
                swErrore = True
                MessaggioErrore = ex.Message
            End Try
            '
            If Not swErrore Then
                With SQLReader
                    If .HasRows Then
                        .Read()
                        ' For example, 150 rows give Maximum = 150. If that exceeds
                        ' NUMERO_DI_MODIFICHE_LIMITE, the user is asked before the rows are read.
                        ProgressBarCaricamentoDati.Maximum = .GetInt32(0)
                    End If
                    .Close()
                End With
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            '
            If Not swErrore Then
                '
                If ProgressBarCaricamentoDati.Maximum > NUMERO_DI_MODIFICHE_LIMITE Then
                    ' Only a Yes answer lets the row query run; No leads to the cancellation
                    ' branch below.
                    rispostaUtente = CType(MsgBox(My.Resources.Questo_oggetto_ha_un_considerevole_numero_di_modifiche & " (" & ProgressBarCaricamentoDati.Maximum & "). " & My.Resources.La_visualizzazione_dell_elenco_potrebbe_richiedere_molto_tempo & ". " & My.Resources.Confermi_la_richiesta, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione), Windows.Forms.DialogResult)
                End If
                '
                If rispostaUtente = Windows.Forms.DialogResult.Yes Then
                    ' Uses the same columns as the 250 query, so operator resolution and NULL
                    ' handling match.
                    comando = "Select ProgressivoModifica, DataModifica, suser_sname(SIDOperatoreModifica)"
                    comando &= " from HardwareLogModifiche"
                    comando &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    comando &= "   and SIDHardware = @SIDHardware"
                    '
                    SQLComm = New SqlCommand(comando, SQLConn)
                    SQLComm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                    SQLComm.Parameters.AddWithValue("@SIDHardware", SIDHardware_internal)
                    '
                    Try
                        SQLReader = SQLComm.ExecuteReader
                    Catch ex As Exception
                        swErrore = True
                        MessaggioErrore = ex.Message
                    End Try
                    '
                    If Not swErrore Then
                        '
                        With SQLReader
                            AllRecordsHTML.Append("<font face=""verdana"" size=""3""><u>" & My.Resources.Elenco_modifiche_oggetto_hardware & "</u>")
                            AllRecordsHTML.Append("<br /><br /><br />")
                            '
                            If .HasRows Then
                                Dim totaleModificheEffettuate As Integer = 0
                                '
                                Do While .Read
                                    '
                                    If SwRichiestaChiusuraForm_internal Then
                                        '
                                        Exit Do
                                        '
                                    End If
                                    '
                                    Application.DoEvents()
                                    '
                                    CodaTemp = 0
                                    '
                                    ProgressivoModifica = .GetInt32(CodaTemp)
                                    CodaTemp += 1
                                    DataModifica = .GetDateTime(CodaTemp)
                                    CodaTemp += 1
                                    Try
                                        ' GetString throws on NULL before Trim is called, and the
                                        ' catch below handles it.
                                        Operatore = .GetString(CodaTemp).Trim
                                    Catch ex As Exception
                                        Operatore = "---\---"
                                    End Try
                                    '
                                    AllRecordsHTML.Append(RecuperaStringaHTMLModificaHardware350(SIDOrganizzazione_internal, SIDHardware_internal, ProgressivoModifica, DataModifica, Operatore))
                                    totaleModificheEffettuate += 1
                                    ' Clamped so that rows added after the count cannot push Value
                                    ' past Maximum.
                                    ProgressBarCaricamentoDati.Value = Math.Min(totaleModificheEffettuate, ProgressBarCaricamentoDati.Maximum)
                                    '
                                Loop
                                '
                            Else
                                '
                                AllRecordsHTML.Append("<font face=""verdana"" size=""2"">")
                                AllRecordsHTML.Append("<strong>" & My.Resources.Non_ci_sono_modifiche_per_l_oggetto_selezionato & ".</strong>")
                                '
                            End If
                            '
                            .Close()
                            '
                        End With
                        '
                    Else
                        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    '
                Else
                    '
                    MsgBox(My.Resources.La_richiesta_è_stata_annullata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    ' Stops the navigation below; Close itself returns and the cleanup steps still
                    ' run.
                    SwRichiestaChiusuraForm_internal = True
                    Close()
                    '
                End If
                '
            End If
            '
        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        '
        If Not SwRichiestaChiusuraForm_internal Then
            ' Skipped after a cancellation or an early stop of the row loop.
            OggettoBrowser.Navigate(ModuliComuni_internal.SalvaOggettoHTMLPerElencoModifiche(AllRecordsHTML, ModuliComuni_internal.GenerateRandomString(12) & ".htm"))
        End If
        ProgressBarCaricamentoDati.Visible = False
        '
        '###########################################################################################
        '
        Cursor = Cursors.Default
        ' Disposed last, as in the 351 loader.
        SQLConn.Dispose()

    End Sub

    ''' <summary>
    ''' Calls CaricaDatiWorkinfoChiamata350 directly, with no version check, unlike the hardware
    ''' dispatcher above.
    ''' </summary>
    Private Sub CaricaDatiWorkinfoChiamata()
        '
        CaricaDatiWorkinfoChiamata350()
        '
    End Sub

End Class
