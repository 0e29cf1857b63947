''' <summary>
''' Modal dialog that shows the recomputed opening time and the response and fix deadlines a call
''' would get if opened now. ShowDialogConDati stores the connection data and the organization,
''' contract, priority, coverage and hardware ids in fields, calls CaricaDati, then calls
''' ShowDialog. CaricaDati must run after the fields are set, because it reads every one of them. It
''' fills the three value labels before the form loads, and the Load handler afterwards only sets
''' the captions from resources. All three times come from one SELECT of three database scalar
''' functions.
''' </summary>
Public Class FormApriChiamataFigliaMostraLimiti

    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim ConnectionTimeOut As Int16
    Dim SIDOrganizzazione As Guid
    Dim SIDContratto As Guid
    Dim SIDPriorità As Guid
    Dim SIDCopertura As Guid
    Dim SIDHardware As Guid
    Dim FormatoDataOraLunga As String

    Public Sub ShowDialogConDati(Server As String,
                                 DataBase As String,
                                 ConnTimeOut As Short,
                                 Organizzazione As Guid,
                                 Contratto As Guid,
                                 Priorità As Guid,
                                 Copertura As Guid,
                                 Hardware As Guid,
                                 LongDateTimeFormat As String)

        Me.NomeServer = Server
        Me.NomeDataBase = DataBase
        Me.ConnectionTimeOut = ConnTimeOut
        Me.SIDOrganizzazione = Organizzazione
        Me.SIDContratto = Contratto
        Me.SIDPriorità = Priorità
        Me.SIDCopertura = Copertura
        Me.SIDHardware = Hardware
        Me.FormatoDataOraLunga = LongDateTimeFormat

        CaricaDati()

        Me.ShowDialog()

    End Sub

    Public Sub CaricaDati()

        Dim MiaConnessione As System.Data.SqlClient.SqlConnection
        Dim MiaQuery As String = ""
        Dim MioSqlComm As System.Data.SqlClient.SqlCommand
        Dim MioSqlDR As System.Data.SqlClient.SqlDataReader = Nothing
        Dim SwAvvenutoErrore As Boolean
        Dim SwAvvenutoErrore1 As Boolean
        Dim Messaggio As String = ""
        Dim OraCorrente As DateTime
        Dim DataAperturaRicalcolata As DateTime
        Dim DataResponseLimite As DateTime
        Dim DataFixLimite As DateTime
        Dim ApprossimazioneYY As String = ""
        Dim ApprossimazioneMM As String = ""
        Dim ApprossimazioneDD As String = ""
        Dim Ore As String = ""
        Dim Minuti As String = ""
        ' SP is used here only to build the connection string from server and database.
        Dim MiaStoredProcedures As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut)

        'Ora corrente.
        OraCorrente = System.DateTime.Now
        ' Each part of the current time is zero-padded and cut to a fixed width. Year 987 gives
        ' "0000987", and Right 4 keeps "0987". Month 3 gives "003", and Right 2 keeps "03".
        ' Seconds are written as 00, so the timestamp is truncated to the minute.
        ApprossimazioneYY = Microsoft.VisualBasic.Right("0000" & CStr(Year(OraCorrente)), 4)
        ApprossimazioneMM = Microsoft.VisualBasic.Right("00" & CStr(Month(OraCorrente)), 2)
        ApprossimazioneDD = Microsoft.VisualBasic.Right("00" & CStr(DateAndTime.Day(OraCorrente)), 2)
        Ore = Microsoft.VisualBasic.Right("00" & CStr(Hour(OraCorrente)), 2)
        Minuti = Microsoft.VisualBasic.Right("00" & CStr(Minute(OraCorrente)), 2)

        ' The same minute-truncated time is embedded three times as an ODBC { ts 'yyyy-MM-dd
        ' HH:mm:00.000' } literal, so all three functions see an identical start; only the ids are
        ' parameters. The two limit functions take two extra 0 arguments after the organization.
        ' Columns come back as opening, response and fix, and are read by position 0, 1, 2.
        MiaQuery = "Select " &
                     "dbo.FNDateOpen(" &
                     "@SIDOrganizzazione," &
                     " @SIDContratto," &
                     " @SIDCopertura," &
                     " @SIDPriorita," &
                     " @SIDHardware," &
                     " { ts " & "'" & ApprossimazioneYY & "-" & ApprossimazioneMM & "-" & ApprossimazioneDD & " " & Ore & ":" & Minuti & ":00.000' }) as DataAperturaRicalcolata," &
                     "dbo.FNDateResponseLimit(@SIDOrganizzazione," &
                     " 0," &
                     " 0," &
                     " @SIDContratto," &
                     " @SIDCopertura," &
                     " @SIDPriorita," &
                     " @SIDHardware," &
                     " { ts " & "'" & ApprossimazioneYY & "-" & ApprossimazioneMM & "-" & ApprossimazioneDD & " " & Ore & ":" & Minuti & ":00.000' }) as DataResponseLimiteIpotetica," &
                     "dbo.FNDateFixLimit(@SIDOrganizzazione," &
                     " 0," &
                     " 0," &
                     " @SIDContratto," &
                     " @SIDCopertura," &
                     " @SIDPriorita," &
                     " @SIDHardware," &
                     " { ts " & "'" & ApprossimazioneYY & "-" & ApprossimazioneMM & "-" & ApprossimazioneDD & " " & Ore & ":" & Minuti & ":00.000' }) as DataFixLimiteIpotetica"

        MiaConnessione = New System.Data.SqlClient.SqlConnection(MiaStoredProcedures.StringaConnessione(Me.NomeServer, Me.NomeDataBase))

        Try

            MiaConnessione.Open()

        Catch ex As Exception

            SwAvvenutoErrore = True
            Messaggio = ex.Message

        End Try

        ' If the connection did not open, nothing is shown: the error message is discarded and the
        ' value labels keep their designer text.
        If Not (SwAvvenutoErrore) Then

            MioSqlComm = New System.Data.SqlClient.SqlCommand(MiaQuery, MiaConnessione)
            MioSqlComm.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione)
            MioSqlComm.Parameters.AddWithValue("@SIDContratto", Me.SIDContratto)
            MioSqlComm.Parameters.AddWithValue("@SIDCopertura", Me.SIDCopertura)
            MioSqlComm.Parameters.AddWithValue("@SIDPriorita", Me.SIDPriorità)
            MioSqlComm.Parameters.AddWithValue("@SIDHardware", Me.SIDHardware)

            Try

                MioSqlDR = MioSqlComm.ExecuteReader()

            Catch ex As Exception

                SwAvvenutoErrore1 = True
                Messaggio = ex.Message

            End Try

            ' A failed query shows the error in a message box and writes ACCESSO_NEGATO into all
            ' three value labels.
            If (SwAvvenutoErrore1) Then

                MsgBox(Messaggio, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                LabelPartenzaTimer2.Text = My.Resources.ACCESSO_NEGATO
                LabelLimiteAssegnazione2.Text = My.Resources.ACCESSO_NEGATO
                LabelLimiteChiusura2.Text = My.Resources.ACCESSO_NEGATO

            Else

                'DateOpen
                'DateResponseLimit
                'DateFixLimit
                With MioSqlDR
                    ' With no row the three DateTime locals stay at their default value, which is
                    ' then formatted into the labels. GetDateTime throws if a function returns
                    ' NULL.
                    If .HasRows Then
                        .Read()
                        DataAperturaRicalcolata = .GetDateTime(0)
                        DataResponseLimite = .GetDateTime(1)
                        DataFixLimite = .GetDateTime(2)
                    End If

                    .Close()

                End With

                ' VB's Format applies the caller-supplied FormatoDataOraLunga pattern to each
                ' time.
                LabelPartenzaTimer2.Text = Format(DataAperturaRicalcolata, FormatoDataOraLunga)
                LabelLimiteAssegnazione2.Text = Format(DataResponseLimite, FormatoDataOraLunga)
                LabelLimiteChiusura2.Text = Format(DataFixLimite, FormatoDataOraLunga)

            End If

            ' Reached after either the error branch or the success branch once the connection has
            ' opened.
            MiaConnessione.Close()

        End If

    End Sub

    ''' <summary>
    ''' Runs inside ShowDialog, after CaricaDati has already filled the value labels. It sets only
    ''' the captions and makes their backgrounds transparent.
    ''' </summary>
    Private Sub FormApriChiamataFigliaMostraLimiti_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.GlobalizzaControlli()
        Me.LabelPartenzaTimer1.BackColor = Drawing.Color.Transparent
        Me.LabelLimiteAssegnazione1.BackColor = Drawing.Color.Transparent
        Me.LabelLimiteChiusura1.BackColor = Drawing.Color.Transparent

    End Sub

    ''' <summary>
    ''' The window title, the captions and the Close button all take their text from resources; the
    ''' value labels are left untouched here.
    ''' </summary>
    Sub GlobalizzaControlli()

        Me.Text = My.Resources.Scadenze_chiamata
        Me.LabelPartenzaTimer1.Text = My.Resources.Partenza_timer
        Me.LabelLimiteAssegnazione1.Text = My.Resources.Limite_response
        Me.LabelLimiteChiusura1.Text = My.Resources.Limite_fix
        Me.ButtonChiudi.Text = My.Resources.Chiudi

    End Sub

End Class
