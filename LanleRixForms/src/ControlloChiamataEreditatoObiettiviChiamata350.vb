' Shows, for one call, three service targets: first assignment, first processing and closure. Each
' target gets its actual time, its deadline and a status label with an icon. CaricaDati stores the
' call's keys, status and opening time, and CaricaDatiAggiornaFornitoreContratto replaces only the
' supplier, contract, priority and coverage keys; both mark the control dirty and call
' RenderizzaControllo. RenderizzaControllo reloads only when the control is visible, initialized
' and dirty, and then calls CaricaValori. CaricaValori reads the actual times and the three
' deadlines from StoricoChiamate in one query, resets label colours, and picks a family of three
' painting methods by call status. Every family writes the same nine labels and three picture
' boxes, so the family chosen on the last load decides what is shown.
Imports System.Data
Imports System.Data.SqlClient
Public Class ControlloChiamataEreditatoObiettiviChiamata350
#Region "Proprieta' private"
    ''' <summary>
    ''' Colours shared by the painting methods. COLORE_NORMALE is also the reset colour applied to
    ''' all nine value labels before each repaint, COLORE_IN_SCADENZA marks a deadline inside the
    ''' alarm window, and COLORE_FALLITO marks a missed one. Suspended cells use COLORE_SOSPESO,
    ''' while the cancelled, not-approved and undefined families set DarkGray or Black directly.
    ''' </summary>
    Private COLORE_NORMALE As Drawing.Color = Drawing.Color.Black
    Private COLORE_IN_SCADENZA As Drawing.Color = Drawing.Color.OrangeRed
    Private COLORE_FALLITO As Drawing.Color = Drawing.Color.Red
    Private COLORE_SOSPESO As Drawing.Color = Drawing.Color.Blue
    Private COLORE_ANNULLATO As Drawing.Color = Drawing.Color.Black
    ''' <summary>
    ''' Opening time of the call, set by CaricaDati and starting at the DATA_DUMMY sentinel.
    ''' CaricaValori sends it to the deadline functions after dropping its seconds.
    ''' </summary>
    Private DataApertura_internal As Date = ModuloFunzioni.DATA_DUMMY
    ''' <summary>
    ''' Supplier, contract, priority and coverage keys feed only the three deadline functions in the
    ''' query. CaricaDatiAggiornaFornitoreContratto can replace them on their own while the call
    ''' identity stays as it was.
    ''' </summary>
    Private SIDFornitoreSupporto_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDPriorità_internal As Guid
    Private SIDCopertura_internal As Guid
#End Region

#Region "Metodi pubblici ereditati dalla classe di base"
    'metodo per il caricamento dei dati.
    Public Sub CaricaDati(ByVal NomeServer As String,
                                    ByVal NomeDatabase As String,
                                    ByVal ConnectionTimeOut As Short,
                                    ByVal SIDOrganizzazione As Guid,
                                    ByVal SIDTipoChiamata As Guid,
                                    ByVal AnnoRiferimento As Short,
                                    ByVal NumeroChiamata As Integer,
                                    ByVal StatoChiamata As StoredProcedures.StatusChiamata,
                                    ByVal DataApertura As Date,
                                    ByVal SIDFornitoreSupporto As Guid,
                                    ByVal SIDContratto As Guid,
                                    ByVal SIDPriorità As Guid,
                                    ByVal SIDCopertura As Guid)
        '
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        '
        SwControlloDaAggiornare_inherited = True
        '
        SIDOrganizzazione_inherited = SIDOrganizzazione
        ' The four identity keys select the StoricoChiamate row in the WHERE clause of
        ' CaricaValori, and the status stored next decides which family of painting methods runs.
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        StatusChiamata_inherited = StatoChiamata
        '
        DataApertura_internal = DataApertura
        ' Every field is stored before RenderizzaControllo is called, because CaricaValori reads
        ' these fields rather than taking parameters; calling render first would query with the
        ' previous values.
        SIDFornitoreSupporto_internal = SIDFornitoreSupporto
        SIDContratto_internal = SIDContratto
        SIDPriorità_internal = SIDPriorità
        SIDCopertura_internal = SIDCopertura
        '
        RenderizzaControllo()
    End Sub

    ''' <summary>
    ''' Replaces only the four keys used by the deadline functions and forces a reload. The call
    ''' identity, status, opening time and connection settings must already come from an earlier
    ''' CaricaDati.
    ''' </summary>
    Public Sub CaricaDatiAggiornaFornitoreContratto(ByVal SIDFornitoreSupporto As Guid,
                                                    ByVal SIDContratto As Guid,
                                                    ByVal SIDPriorità As Guid,
                                                    ByVal SIDCopertura As Guid)
        SIDFornitoreSupporto_internal = SIDFornitoreSupporto
        SIDContratto_internal = SIDContratto
        SIDPriorità_internal = SIDPriorità
        SIDCopertura_internal = SIDCopertura
        ' The dirty flag is set after the keys, so the render below queries again instead of
        ' keeping the values from the previous load.
        SwControlloDaAggiornare_inherited = True
        '
        RenderizzaControllo()
    End Sub

    'metodo per il rendering.
    Public Overrides Sub RenderizzaControllo()
        ' The base render runs first. Everything below acts only while the control is visible, so
        ' a hidden control keeps its dirty flag and reloads the next time it is rendered while
        ' visible.
        MyBase.RenderizzaControllo()
        '
        If SwControlloVisibile_inherited Then
            ' 
            SwControlloInCaricamento_inherited = True
            '
            If Not SwControlloInizializzato_inherited Then
                ' Not initialized: only the warning label is shown, CaricaValori is skipped and
                ' the dirty flag stays set, so a later render after initialization still loads the
                ' data.
                LabelControlloNonInizializzato.Visible = True
            Else
                ' Data is loaded once per change: the flag is cleared right after CaricaValori, so
                ' further renders with no new data do not hit the database. The flag is cleared
                ' even when CaricaValori stopped on a connection or query error.
                If SwControlloDaAggiornare_inherited Then
                    '
                    If SwDebug_inherited Then
                        ' Debug aid: a message box names the control each time it actually
                        ' reloads, not on every render call.
                        MsgBox("Render! " & Me.Name)
                    End If
                    '
                    CaricaValori()
                    '
                    SwControlloDaAggiornare_inherited = False
                End If
            End If
            ' The in-loading flag brackets the whole visible branch, including the not-initialized
            ' case, and is cleared on every path that reaches this line.
            SwControlloInCaricamento_inherited = False
        End If
    End Sub
#End Region

#Region "Metodi privati"
    ''' <summary>
    ''' Runs once when the control loads: it sets the localized captions first, then makes the six
    ''' caption labels transparent so the background behind them shows through.
    ''' </summary>
    Private Sub ControlloChiamataEreditatoTipoProblema350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        LabelDescrizioneDateDiScadenza.BackColor = Drawing.Color.Transparent
        LabelDescrizioneDate.BackColor = Drawing.Color.Transparent
        LabelDescrizioneObiettivi.BackColor = Drawing.Color.Transparent
        LabelDescrizionePrimaAssegnazione.BackColor = Drawing.Color.Transparent
        LabelDescrizionePrimaLavorazione.BackColor = Drawing.Color.Transparent
        LabelDescrizioneChiusura.BackColor = Drawing.Color.Transparent


    End Sub
    ''' <summary>
    ''' Fills the six caption labels from the project resources, so their texts follow the culture
    ''' the resources are resolved for. It is public and can be called again to refresh the
    ''' captions.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        LabelDescrizioneDate.Text = My.Resources.Date1
        LabelDescrizioneDateDiScadenza.Text = My.Resources.Scadenze
        LabelDescrizioneObiettivi.Text = My.Resources.Obiettivi
        LabelDescrizionePrimaAssegnazione.Text = My.Resources.Prima_assegnazione
        LabelDescrizionePrimaLavorazione.Text = My.Resources.Prima_lavorazione
        LabelDescrizioneChiusura.Text = My.Resources.Chiusura
    End Sub
    ''' <summary>
    ''' Loads the call's milestone times and three deadlines in one query, then resets the label
    ''' colours and dispatches by the stored status. It takes no parameters and works only from the
    ''' fields set by CaricaDati and the inherited connection settings.
    ''' </summary>
    Public Sub CaricaValori()
        Dim SQLCnt As SqlConnection
        Dim ComandoSQL As String
        Dim SQLCmd As SqlCommand
        ' Stays Nothing until ExecuteReader succeeds, and is used only inside the branch where
        ' SwErroreComando is still False.
        Dim DrContratto As SqlDataReader = Nothing
        Dim SwErroreComando As Boolean = False
        '
        Dim AnnoDataApertura As String = ""
        ' Parts of the opening time as zero-padded text. They are turned back into a Date with
        ' seconds set to zero before being sent as @DataApertura.
        Dim MeseDataApertura As String = ""
        Dim GiornoDataApertura As String = ""
        Dim OraDataApertura As String = ""
        Dim MinutiDataApertura As String = ""
        '
        Dim DataPrimaAssegnazione As Date = ModuloFunzioni.DATA_DUMMY
        Dim DataSospensione As Date = ModuloFunzioni.DATA_DUMMY
        Dim SIDSospensione As Guid = ModuloFunzioni.GUID_NULLO
        Dim DataPrimaLavorazione As Date = ModuloFunzioni.DATA_DUMMY
        Dim DataChiusura As Date = ModuloFunzioni.DATA_DUMMY
        Dim DataAnnullamento As Date = ModuloFunzioni.DATA_DUMMY
        Dim OperatoreAnnullamento As String = ""

        ' The three deadlines computed by the database functions. They fill the deadline cells and
        ' are the limits the actual times are compared with.
        Dim DataResponseLimiteNoSuspension As Date = ModuloFunzioni.DATA_DUMMY
        Dim DataStartProcessingLimiteNoSuspension As Date = ModuloFunzioni.DATA_DUMMY
        Dim DataFixLimiteNoSuspension As Date = ModuloFunzioni.DATA_DUMMY
        '
        SQLCnt = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        ' If the connection cannot be opened, SwErroreComando skips the query and every date stays
        ' DATA_DUMMY. The failure is reported and the cells are left as they were.
        Try
            SQLCnt.Open()
        Catch ex As Exception
            SwErroreComando = True
            Dim myerror As String
            myerror = ex.Message
            MsgBox(myerror)
        End Try
        '
        If Not SwErroreComando Then
            '
            AnnoDataApertura = Microsoft.VisualBasic.Right("0000" & Year(DataApertura_internal), 4)
            ' Right keeps the last characters of the padded text: month 3 gives "003", reduced to
            ' "03", and month 11 gives "0011", reduced to "11". The year is padded to four digits
            ' in the same way.
            MeseDataApertura = Microsoft.VisualBasic.Right("00" & Month(DataApertura_internal), 2)
            GiornoDataApertura = Microsoft.VisualBasic.Right("00" & DateAndTime.Day(DataApertura_internal), 2)
            OraDataApertura = Microsoft.VisualBasic.Right("00" & Hour(DataApertura_internal), 2)
            ' Seconds are never extracted, so an opening at 09:05:42 is sent as 09:05:00, and the
            ' deadline functions always receive a whole minute.
            MinutiDataApertura = Microsoft.VisualBasic.Right("00" & Minute(DataApertura_internal), 2)
            '
            'estrae i dati del dettaglio chiamata
            ComandoSQL = "select DataPrimaAssegnazione, DataSospensione, SIDSospensione, DataPrimaLavorazione, DataChiusura,"
            ' Ordinals 0 to 6 are the milestone columns of the row. suser_sname turns the stored
            ' operator SID into a login name on the server side.
            ComandoSQL = ComandoSQL & " DataAnnullamento, suser_sname(SIDOperatoreAnnullamento),"
            ' Ordinal 7 is the response deadline. Each deadline function takes the four call keys,
            ' the four contract-related keys and the opening time, all as parameters, so no value
            ' is concatenated into the SQL text.
            ComandoSQL = ComandoSQL & " dbo.FNDateResponseLimitNoSuspension(@SIDOrganizzazione,"
            ComandoSQL = ComandoSQL & "@SIDTipoChiamata,"
            ComandoSQL = ComandoSQL & "@AnnoRiferimento,"
            ComandoSQL = ComandoSQL & "@NumeroChiamata,"
            ComandoSQL = ComandoSQL & " @SIDFornitoreSupporto,"
            ComandoSQL = ComandoSQL & " @SIDContratto,"
            ComandoSQL = ComandoSQL & " @SIDCopertura,"
            ComandoSQL = ComandoSQL & " @SIDPriorita,"
            ComandoSQL = ComandoSQL & " @DataApertura) as DataResponseLimiteIpotetica,"
            '
            ComandoSQL = ComandoSQL & " dbo.FNDateStartProcessingLimitNoSuspension(@SIDOrganizzazione,"
            ComandoSQL = ComandoSQL & "@SIDTipoChiamata,"
            ComandoSQL = ComandoSQL & "@AnnoRiferimento,"
            ComandoSQL = ComandoSQL & "@NumeroChiamata,"
            ComandoSQL = ComandoSQL & " @SIDFornitoreSupporto,"
            ComandoSQL = ComandoSQL & " @SIDContratto,"
            ComandoSQL = ComandoSQL & " @SIDCopertura,"
            ComandoSQL = ComandoSQL & " @SIDPriorita,"
            ComandoSQL = ComandoSQL & " @DataApertura) as DataResponseLimiteIpotetica,"
            '
            ComandoSQL = ComandoSQL & " dbo.FNDateFixLimitNoSuspension(@SIDOrganizzazione,"
            ComandoSQL = ComandoSQL & "@SIDTipoChiamata,"
            ComandoSQL = ComandoSQL & "@AnnoRiferimento,"
            ComandoSQL = ComandoSQL & "@NumeroChiamata,"
            ComandoSQL = ComandoSQL & " @SIDFornitoreSupporto,"
            ComandoSQL = ComandoSQL & " @SIDContratto,"
            ComandoSQL = ComandoSQL & " @SIDCopertura,"
            ComandoSQL = ComandoSQL & " @SIDPriorita,"
            ComandoSQL = ComandoSQL & " @DataApertura) as DataFixLimiteIpotetica"
            '
            ComandoSQL = ComandoSQL & " from StoricoChiamate"
            ' The four identity keys pick the call's row; only the first row returned is read
            ' below.
            ComandoSQL = ComandoSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            ComandoSQL = ComandoSQL & "   and SIDTipoChiamata = @SIDTipoChiamata"
            ComandoSQL = ComandoSQL & "   and AnnoRiferimento = @AnnoRiferimento"
            ComandoSQL = ComandoSQL & "   and NumeroChiamata = @NumeroChiamata"
            '
            SQLCnt.Close()
            SQLCnt = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
            Try
                SQLCnt.Open()
            Catch ex As Exception
                SwErroreComando = True
                Dim myerror As String
                myerror = ex.Message
                MsgBox(myerror)
            End Try
            '
            If Not SwErroreComando Then
                ' AddWithValue takes each SQL type from the .NET value: Guid keys, the Short year
                ' widened by CInt to Integer, and the rebuilt opening Date.
                SQLCmd = New SqlCommand(ComandoSQL, SQLCnt)
                SQLCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                SQLCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
                SQLCmd.Parameters.AddWithValue("@AnnoRiferimento", CInt(AnnoRiferimento_inherited))
                SQLCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_inherited)
                SQLCmd.Parameters.AddWithValue("@SIDFornitoreSupporto", SIDFornitoreSupporto_internal)
                SQLCmd.Parameters.AddWithValue("@SIDContratto", SIDContratto_internal)
                SQLCmd.Parameters.AddWithValue("@SIDCopertura", SIDCopertura_internal)
                SQLCmd.Parameters.AddWithValue("@SIDPriorita", SIDPriorità_internal)
                ' CInt turns each padded string back into its number, so "09" becomes 9 and the
                ' Date is rebuilt with zero seconds.
                SQLCmd.Parameters.AddWithValue("@DataApertura", New Date(CInt(AnnoDataApertura), CInt(MeseDataApertura), CInt(GiornoDataApertura), CInt(OraDataApertura), CInt(MinutiDataApertura), 0))
                Try
                    ' If the command cannot run, the flag stops the read, the message is shown,
                    ' and the labels keep what they showed before.
                    DrContratto = SQLCmd.ExecuteReader
                Catch ex As Exception
                    SwErroreComando = True
                    Dim myerror As String
                    myerror = ex.Message
                    MsgBox(myerror)
                End Try

                If Not SwErroreComando Then
                    With DrContratto
                        ' No matching row: nothing is read, every value keeps its sentinel, and
                        ' the painting below still runs with those sentinels.
                        If .HasRows Then
                            .Read()
                            '
                            Dim i As Integer = 0

                            Try
                                ' GetDateTime throws on a NULL column; the Try turns that into
                                ' DATA_DUMMY, which is how a milestone not yet reached is
                                ' represented.
                                DataPrimaAssegnazione = .GetDateTime(i)
                            Catch ex As Exception
                                DataPrimaAssegnazione = ModuloFunzioni.DATA_DUMMY
                            End Try
                            i = i + 1

                            Try
                                ' Suspension time and key come from ordinals 1 and 2 with the same
                                ' fallback. The painting methods receive only the three milestone
                                ' times and the three deadlines.
                                DataSospensione = .GetDateTime(i)
                            Catch ex As Exception
                                DataSospensione = ModuloFunzioni.DATA_DUMMY
                            End Try
                            i = i + 1

                            Try
                                SIDSospensione = .GetGuid(i)
                            Catch ex As Exception
                                SIDSospensione = ModuloFunzioni.GUID_NULLO
                            End Try
                            i = i + 1

                            Try
                                ' Ordinals 3 and 4 are the first processing and closure times,
                                ' with the same sentinel fallback.
                                DataPrimaLavorazione = .GetDateTime(i)
                            Catch ex As Exception
                                DataPrimaLavorazione = ModuloFunzioni.DATA_DUMMY
                            End Try
                            i = i + 1

                            Try
                                DataChiusura = .GetDateTime(i)
                            Catch ex As Exception
                                DataChiusura = ModuloFunzioni.DATA_DUMMY
                            End Try
                            i = i + 1

                            Try
                                ' Ordinal 5 is the cancellation time, with the same fallback.
                                DataAnnullamento = .GetDateTime(i)
                            Catch ex As Exception
                                DataAnnullamento = ModuloFunzioni.DATA_DUMMY
                            End Try
                            i = i + 1

                            Try
                                ' If this read fails, the operator name keeps its empty initial
                                ' value.
                                OperatoreAnnullamento = .GetString(i).Trim
                            Catch ex As Exception
                            End Try
                            i = i + 1

                            ' The three deadlines are read with no fallback. For an existing row
                            ' the deadline functions must return non-NULL values, otherwise
                            ' GetDateTime throws out of this method.
                            DataResponseLimiteNoSuspension = .GetDateTime(i)
                            i = i + 1

                            DataStartProcessingLimiteNoSuspension = .GetDateTime(i)
                            i = i + 1

                            ' Last column; no index step follows it.
                            DataFixLimiteNoSuspension = .GetDateTime(i)


                        End If


                        ' The reader is closed inside the success branch whether or not a row was
                        ' found.
                        .Close()
                    End With
                End If
                ' Closes the command connection whether the query ran or failed to execute.
                SQLCnt.Close()
            End If
        End If
        '--------------------------------------------------------------------------------------------------------------------------------------------------------------
        If SwErroreComando Then Exit Sub
        'inizializza i controlli
        LabelDataPrimaAssegnazione.ForeColor = COLORE_NORMALE
        ' All nine value labels go back to the normal colour first, because the not-suspended
        ' methods colour only the status labels. Without this reset, a date cell left blue or gray
        ' by an earlier suspended or cancelled load would keep that colour.
        LabelDataPrimaLavorazione.ForeColor = COLORE_NORMALE
        LabelDataChiusura.ForeColor = COLORE_NORMALE
        LabelScadenzaPrimaAssegnazione.ForeColor = COLORE_NORMALE
        LabelScadenzaPrimaLavorazione.ForeColor = COLORE_NORMALE
        LabelScadenzaChiusura.ForeColor = COLORE_NORMALE
        LabelStatoObiettivoPrimaAssegnazione.ForeColor = COLORE_NORMALE
        LabelStatoObiettivoPrimaLavorazione.ForeColor = COLORE_NORMALE
        LabelStatoObiettivoChiusura.ForeColor = COLORE_NORMALE
        '
        Select Case StatusChiamata_inherited
            ' Select Case runs only the first Case whose list holds the status, and repeated
            ' values in a list change nothing. Each status is therefore drawn by exactly one
            ' family of three methods, one per milestone.
            Case StoredProcedures.StatusChiamata.APERTA,
                 StoredProcedures.StatusChiamata.APERTA_ASSEGNATA,
                 StoredProcedures.StatusChiamata.INDEFINITO,
                 StoredProcedures.StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE,
                 StoredProcedures.StatusChiamata.APERTA,
                 StoredProcedures.StatusChiamata.INDEFINITO,
                 StoredProcedures.StatusChiamata.INDEFINITO,
                 StoredProcedures.StatusChiamata.CHIUSA_NON_APPROVATA,
                 StoredProcedures.StatusChiamata.APERTA_APPROVATA,
                 StoredProcedures.StatusChiamata.APERTA_APPROVATA,
                 StoredProcedures.StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE,
                 StoredProcedures.StatusChiamata.CHIUSA,
                 StoredProcedures.StatusChiamata.INDEFINITO,
                 StoredProcedures.StatusChiamata.INDEFINITO
                ' Not suspended: each milestone is judged against its deadline, or against the
                ' current time when it has not happened yet.
                ChiamataNonSospesa_ControllaPrimaAssegnazione(DataPrimaAssegnazione, DataResponseLimiteNoSuspension)
                ChiamataNonSospesa_ControllaPrimaLavorazione(DataPrimaLavorazione, DataStartProcessingLimiteNoSuspension)
                ChiamataNonSospesa_ControllaChiusura(DataChiusura, DataFixLimiteNoSuspension)
            Case StoredProcedures.StatusChiamata.APERTA_SOSPESA,
                 StoredProcedures.StatusChiamata.APERTA_SOSPESA,
                 StoredProcedures.StatusChiamata.APERTA_SOSPESA
                ' Suspended: a milestone not yet reached is shown as suspended with no deadline
                ' value, while one already reached is still judged against its deadline.
                ChiamataSospesa_ControllaPrimaAssegnazione(DataPrimaAssegnazione, DataResponseLimiteNoSuspension)
                ChiamataSospesa_ControllaPrimaLavorazione(DataPrimaLavorazione, DataStartProcessingLimiteNoSuspension)
                ChiamataSospesa_ControllaChiusura(DataChiusura, DataFixLimiteNoSuspension)
            Case StoredProcedures.StatusChiamata.ANNULLATA
                ' Cancelled: no milestone is judged. Reached ones show their times, and every
                ' status cell reads cancelled.
                ChiamataAnnullata_ControllaPrimaAssegnazione(DataPrimaAssegnazione, DataResponseLimiteNoSuspension)
                ChiamataAnnullata_ControllaPrimaLavorazione(DataPrimaLavorazione, DataStartProcessingLimiteNoSuspension)
                ChiamataAnnullata_ControllaChiusura(DataChiusura, DataFixLimiteNoSuspension)
            Case StoredProcedures.StatusChiamata.CHIUSA_NON_APPROVATA
                ' Not approved: every cell is dark gray and the status reads not approved; times
                ' are shown where they are known.
                ChiamataNonApprovata_ControllaPrimaAssegnazione(DataPrimaAssegnazione, DataResponseLimiteNoSuspension)
                ChiamataNonApprovata_ControllaPrimaLavorazione(DataPrimaLavorazione, DataStartProcessingLimiteNoSuspension)
                ChiamataNonApprovata_ControllaChiusura(DataChiusura, DataFixLimiteNoSuspension)
            Case Else
                ' Any other status: reached milestones show their times, and the status reads
                ' undefined.
                ChiamataIndefinita_ControllaPrimaAssegnazione(DataPrimaAssegnazione, DataResponseLimiteNoSuspension)
                ChiamataIndefinita_ControllaPrimaLavorazione(DataPrimaLavorazione, DataStartProcessingLimiteNoSuspension)
                ChiamataIndefinita_ControllaChiusura(DataChiusura, DataFixLimiteNoSuspension)
        End Select

    End Sub
    '
    Private Sub ChiamataNonSospesa_ControllaPrimaAssegnazione(ByVal DataPrimaAssegnazione As Date,
                                                  ByVal DataResponseLimiteNoSuspension As Date)
        ' 
        LabelScadenzaPrimaAssegnazione.Text = Format(DataResponseLimiteNoSuspension, FormatoDataOraBreve_inherited)
        '
        If DataPrimaAssegnazione = ModuloFunzioni.DATA_DUMMY Then
            ' Not yet assigned: the time cell shows "---" and the status depends on how far the
            ' deadline is from now. The deadline cell is filled above in both branches.
            LabelDataPrimaAssegnazione.Text = "---"
            ' DateDiff counts whole minutes from now to the deadline and is negative once it has
            ' passed. With an alarm of 60: a deadline 30 minutes ahead gives 30 < 60, not past, so
            ' expiring; 120 minutes ahead gives 120, not below 60, so on time; 10 minutes ago
            ' gives -10 < 60 with Now later, so failed.
            If DateDiff(DateInterval.Minute, Date.Now, DataResponseLimiteNoSuspension) < AllarmeChiamate_inherited Then
                ' Inside the alarm window, Now past the deadline means the target was missed
                ' before the milestone happened; otherwise it is only close to expiring.
                If Date.Now > DataResponseLimiteNoSuspension Then
                    LabelStatoObiettivoPrimaAssegnazione.Text = My.Resources.Obiettivo_fallito.ToUpper()
                    LabelStatoObiettivoPrimaAssegnazione.ForeColor = COLORE_FALLITO
                    ' Icons are copied from source picture boxes with Clone, so each target gets
                    ' its own image object and the source images are never shared with the
                    ' targets.
                    PictureBoxScadenzaAssegnazione.Image = CType(PictureBoxErrore.Image.Clone, Drawing.Image)
                Else
                    LabelStatoObiettivoPrimaAssegnazione.Text = My.Resources.Obiettivo_in_scadenza.ToUpper()
                    LabelStatoObiettivoPrimaAssegnazione.ForeColor = COLORE_IN_SCADENZA
                    PictureBoxScadenzaAssegnazione.Image = CType(PictureBoxWarning.Image.Clone, Drawing.Image)
                End If
            Else
                ' More minutes left than the alarm threshold: still on time, shown with the
                ' running icon.
                LabelStatoObiettivoPrimaAssegnazione.Text = My.Resources.Nei_termini.ToUpper()
                LabelStatoObiettivoPrimaAssegnazione.ForeColor = COLORE_NORMALE
                PictureBoxScadenzaAssegnazione.Image = CType(PictureBoxRunning.Image.Clone, Drawing.Image)
            End If
        Else
            ' Already assigned: only the actual time matters, not Now. Assignment strictly after
            ' the deadline fails, and assignment exactly at the deadline counts as reached.
            LabelDataPrimaAssegnazione.Text = Format(DataPrimaAssegnazione, FormatoDataOraBreve_inherited)
            '
            If DataPrimaAssegnazione > DataResponseLimiteNoSuspension Then
                LabelStatoObiettivoPrimaAssegnazione.Text = My.Resources.Obiettivo_fallito.ToUpper()
                LabelStatoObiettivoPrimaAssegnazione.ForeColor = COLORE_FALLITO
                PictureBoxScadenzaAssegnazione.Image = CType(PictureBoxErrore.Image.Clone, Drawing.Image)
            Else
                ' Reached on time keeps the normal colour; the reset in CaricaValori has already
                ' made the date and deadline cells black.
                LabelStatoObiettivoPrimaAssegnazione.Text = My.Resources.Obiettivo_raggiunto.ToUpper()
                LabelStatoObiettivoPrimaAssegnazione.ForeColor = COLORE_NORMALE
                PictureBoxScadenzaAssegnazione.Image = CType(PictureBoxOK.Image.Clone, Drawing.Image)
            End If
        End If
    End Sub

    ''' <summary>
    ''' First processing follows the same rules as the assignment check, using the
    ''' start-of-processing deadline and the InizioLavorazione picture box.
    ''' </summary>
    Private Sub ChiamataNonSospesa_ControllaPrimaLavorazione(ByVal DataPrimaLavorazione As Date,
                                                        ByVal DataStartProcessingLimiteNoSuspension As Date)
        LabelScadenzaPrimaLavorazione.Text = Format(DataStartProcessingLimiteNoSuspension, FormatoDataOraBreve_inherited)
        '
        If DataPrimaLavorazione = ModuloFunzioni.DATA_DUMMY Then
            LabelDataPrimaLavorazione.Text = "---"
            ' The same alarm threshold applies to all three milestones, so each one turns to
            ' expiring at the same distance from its own deadline.
            If DateDiff(DateInterval.Minute, Date.Now, DataStartProcessingLimiteNoSuspension) < AllarmeChiamate_inherited Then
                If Date.Now > DataStartProcessingLimiteNoSuspension Then
                    LabelStatoObiettivoPrimaLavorazione.Text = My.Resources.Obiettivo_fallito.ToUpper()
                    LabelStatoObiettivoPrimaLavorazione.ForeColor = COLORE_FALLITO
                    PictureBoxScadenzaInizioLavorazione.Image = CType(PictureBoxErrore.Image.Clone, Drawing.Image)
                Else
                    LabelStatoObiettivoPrimaLavorazione.Text = My.Resources.Obiettivo_in_scadenza.ToUpper()
                    LabelStatoObiettivoPrimaLavorazione.ForeColor = COLORE_IN_SCADENZA
                    PictureBoxScadenzaInizioLavorazione.Image = CType(PictureBoxWarning.Image.Clone, Drawing.Image)
                End If
            Else
                LabelStatoObiettivoPrimaLavorazione.Text = My.Resources.Nei_termini.ToUpper()
                LabelStatoObiettivoPrimaLavorazione.ForeColor = COLORE_NORMALE
                PictureBoxScadenzaInizioLavorazione.Image = CType(PictureBoxRunning.Image.Clone, Drawing.Image)
            End If
        Else
            LabelDataPrimaLavorazione.Text = Format(DataPrimaLavorazione, FormatoDataOraBreve_inherited)
            '
            If DataPrimaLavorazione > DataStartProcessingLimiteNoSuspension Then
                LabelStatoObiettivoPrimaLavorazione.Text = My.Resources.Obiettivo_fallito.ToUpper()
                LabelStatoObiettivoPrimaLavorazione.ForeColor = COLORE_FALLITO
                PictureBoxScadenzaInizioLavorazione.Image = CType(PictureBoxErrore.Image.Clone, Drawing.Image)
            Else
                LabelStatoObiettivoPrimaLavorazione.Text = My.Resources.Obiettivo_raggiunto.ToUpper()
                LabelStatoObiettivoPrimaLavorazione.ForeColor = COLORE_NORMALE
                PictureBoxScadenzaInizioLavorazione.Image = CType(PictureBoxOK.Image.Clone, Drawing.Image)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closure follows the same rules against the fix deadline. Once a closure time exists, the
    ''' result no longer depends on the current time.
    ''' </summary>
    Private Sub ChiamataNonSospesa_ControllaChiusura(ByVal DataChiusura As Date,
                                               ByVal DataFixLimiteNoSuspension As Date)
        LabelScadenzaChiusura.Text = Format(DataFixLimiteNoSuspension, FormatoDataOraBreve_inherited)
        '
        If DataChiusura = ModuloFunzioni.DATA_DUMMY Then
            LabelDataChiusura.Text = "---"
            If DateDiff(DateInterval.Minute, Date.Now, DataFixLimiteNoSuspension) < AllarmeChiamate_inherited Then
                If Date.Now > DataFixLimiteNoSuspension Then
                    LabelStatoObiettivoChiusura.Text = My.Resources.Obiettivo_fallito.ToUpper()
                    LabelStatoObiettivoChiusura.ForeColor = COLORE_FALLITO
                    PictureBoxScadenzaChiusura.Image = CType(PictureBoxErrore.Image.Clone, Drawing.Image)
                Else
                    LabelStatoObiettivoChiusura.Text = My.Resources.Obiettivo_in_scadenza.ToUpper()
                    LabelStatoObiettivoChiusura.ForeColor = COLORE_IN_SCADENZA
                    PictureBoxScadenzaChiusura.Image = CType(PictureBoxWarning.Image.Clone, Drawing.Image)
                End If
            Else
                LabelStatoObiettivoChiusura.Text = My.Resources.Nei_termini.ToUpper()
                LabelStatoObiettivoChiusura.ForeColor = COLORE_NORMALE
                PictureBoxScadenzaChiusura.Image = CType(PictureBoxRunning.Image.Clone, Drawing.Image)
            End If
        Else
            LabelDataChiusura.Text = Format(DataChiusura, FormatoDataOraBreve_inherited)
            '
            If DataChiusura > DataFixLimiteNoSuspension Then
                LabelStatoObiettivoChiusura.Text = My.Resources.Obiettivo_fallito.ToUpper()
                LabelStatoObiettivoChiusura.ForeColor = COLORE_FALLITO
                PictureBoxScadenzaChiusura.Image = CType(PictureBoxErrore.Image.Clone, Drawing.Image)
            Else
                LabelStatoObiettivoChiusura.Text = My.Resources.Obiettivo_raggiunto.ToUpper()
                LabelStatoObiettivoChiusura.ForeColor = COLORE_NORMALE
                PictureBoxScadenzaChiusura.Image = CType(PictureBoxOK.Image.Clone, Drawing.Image)
            End If
        End If
    End Sub
    '
    Private Sub ChiamataSospesa_ControllaPrimaAssegnazione(ByVal DataPrimaAssegnazione As Date,
                                                  ByVal DataResponseLimiteNoSuspension As Date)
        '
        If DataPrimaAssegnazione = ModuloFunzioni.DATA_DUMMY Then
            ' Suspended and not yet assigned: all three cells show the suspended text in blue with
            ' the pause icon. The deadline is neither displayed nor compared with the current
            ' time.
            LabelScadenzaPrimaAssegnazione.Text = My.Resources.Sospeso.ToUpper()
            LabelScadenzaPrimaAssegnazione.ForeColor = COLORE_SOSPESO
            '
            LabelDataPrimaAssegnazione.Text = My.Resources.Sospeso.ToUpper()
            LabelDataPrimaAssegnazione.ForeColor = COLORE_SOSPESO
            '
            LabelStatoObiettivoPrimaAssegnazione.Text = My.Resources.Sospeso.ToUpper()
            LabelStatoObiettivoPrimaAssegnazione.ForeColor = COLORE_SOSPESO
            PictureBoxScadenzaAssegnazione.Image = CType(PictureBoxPausa.Image.Clone, Drawing.Image)
        Else

            ' Already assigned: colours are set explicitly because this family writes blue into
            ' the same labels in the other branch. The check is then the same strictly-later test
            ' as for non-suspended calls.
            LabelDataPrimaAssegnazione.Text = Format(DataPrimaAssegnazione, FormatoDataOraBreve_inherited)
            LabelDataPrimaAssegnazione.ForeColor = Drawing.Color.Black

            LabelScadenzaPrimaAssegnazione.Text = Format(DataResponseLimiteNoSuspension, FormatoDataOraBreve_inherited)
            LabelScadenzaPrimaAssegnazione.ForeColor = Drawing.Color.Black
            '
            If DataPrimaAssegnazione > DataResponseLimiteNoSuspension Then
                LabelStatoObiettivoPrimaAssegnazione.Text = My.Resources.Obiettivo_fallito.ToUpper()
                LabelStatoObiettivoPrimaAssegnazione.ForeColor = COLORE_FALLITO
                PictureBoxScadenzaAssegnazione.Image = CType(PictureBoxErrore.Image.Clone, Drawing.Image)
            Else
                LabelStatoObiettivoPrimaAssegnazione.Text = My.Resources.Obiettivo_raggiunto.ToUpper()
                LabelStatoObiettivoPrimaAssegnazione.ForeColor = Drawing.Color.Black
                PictureBoxScadenzaAssegnazione.Image = CType(PictureBoxOK.Image.Clone, Drawing.Image)
            End If
        End If
    End Sub

    ''' <summary>
    ''' First processing under suspension uses the same split as the assignment cell: not started
    ''' shows suspended, started is judged against its deadline.
    ''' </summary>
    Private Sub ChiamataSospesa_ControllaPrimaLavorazione(ByVal DataPrimaLavorazione As Date,
                                                        ByVal DataStartProcessingLimiteNoSuspension As Date)
        If DataPrimaLavorazione = ModuloFunzioni.DATA_DUMMY Then
            LabelScadenzaPrimaLavorazione.Text = My.Resources.Sospeso.ToUpper()
            LabelScadenzaPrimaLavorazione.ForeColor = COLORE_SOSPESO
            '
            LabelDataPrimaLavorazione.Text = My.Resources.Sospeso.ToUpper()
            LabelDataPrimaLavorazione.ForeColor = COLORE_SOSPESO
            '
            LabelStatoObiettivoPrimaLavorazione.Text = My.Resources.Sospeso.ToUpper()
            LabelStatoObiettivoPrimaLavorazione.ForeColor = COLORE_SOSPESO
            PictureBoxScadenzaInizioLavorazione.Image = CType(PictureBoxPausa.Image.Clone, Drawing.Image)
        Else
            LabelDataPrimaLavorazione.Text = Format(DataPrimaLavorazione, FormatoDataOraBreve_inherited)
            LabelDataPrimaLavorazione.ForeColor = Drawing.Color.Black
            '
            LabelScadenzaPrimaLavorazione.Text = Format(DataStartProcessingLimiteNoSuspension, FormatoDataOraBreve_inherited)
            LabelScadenzaPrimaLavorazione.ForeColor = Drawing.Color.Black

            '
            If DataPrimaLavorazione > DataStartProcessingLimiteNoSuspension Then
                LabelStatoObiettivoPrimaLavorazione.Text = My.Resources.Obiettivo_fallito.ToUpper()
                LabelStatoObiettivoPrimaLavorazione.ForeColor = COLORE_FALLITO
                PictureBoxScadenzaInizioLavorazione.Image = CType(PictureBoxErrore.Image.Clone, Drawing.Image)
            Else
                LabelStatoObiettivoPrimaLavorazione.Text = My.Resources.Obiettivo_raggiunto.ToUpper()
                LabelStatoObiettivoPrimaLavorazione.ForeColor = Drawing.Color.Black
                PictureBoxScadenzaInizioLavorazione.Image = CType(PictureBoxOK.Image.Clone, Drawing.Image)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closure under suspension uses the same split; a suspended call with a closure time is still
    ''' compared with the fix deadline.
    ''' </summary>
    Private Sub ChiamataSospesa_ControllaChiusura(ByVal DataChiusura As Date,
                                               ByVal DataFixLimiteNoSuspension As Date)
        If DataChiusura = ModuloFunzioni.DATA_DUMMY Then
            LabelScadenzaChiusura.Text = My.Resources.Sospeso.ToUpper()
            LabelScadenzaChiusura.ForeColor = COLORE_SOSPESO
            '
            LabelDataChiusura.Text = My.Resources.Sospeso.ToUpper()
            LabelDataChiusura.ForeColor = COLORE_SOSPESO
            '
            LabelStatoObiettivoChiusura.Text = My.Resources.Sospeso.ToUpper()
            LabelStatoObiettivoChiusura.ForeColor = COLORE_SOSPESO
            PictureBoxScadenzaChiusura.Image = CType(PictureBoxPausa.Image.Clone, Drawing.Image)
        Else
            LabelDataChiusura.Text = Format(DataChiusura, FormatoDataOraBreve_inherited)
            LabelDataChiusura.ForeColor = Drawing.Color.Black

            LabelScadenzaChiusura.Text = Format(DataFixLimiteNoSuspension, FormatoDataOraBreve_inherited)
            LabelScadenzaChiusura.ForeColor = Drawing.Color.Black
            '
            If DataChiusura > DataFixLimiteNoSuspension Then
                LabelStatoObiettivoChiusura.Text = My.Resources.Obiettivo_fallito.ToUpper()
                LabelStatoObiettivoChiusura.ForeColor = COLORE_FALLITO
                PictureBoxScadenzaChiusura.Image = CType(PictureBoxErrore.Image.Clone, Drawing.Image)
            Else
                LabelStatoObiettivoChiusura.Text = My.Resources.Obiettivo_raggiunto.ToUpper()
                LabelStatoObiettivoChiusura.ForeColor = Drawing.Color.Black
                PictureBoxScadenzaChiusura.Image = CType(PictureBoxOK.Image.Clone, Drawing.Image)
            End If
        End If
    End Sub
    '
    Private Sub ChiamataAnnullata_ControllaPrimaAssegnazione(ByVal DataPrimaAssegnazione As Date,
                                                  ByVal DataResponseLimiteNoSuspension As Date)
        ' Cancelled and never assigned: all three cells say cancelled in dark gray. The deadline
        ' argument is shown only when an assignment time exists.
        If DataPrimaAssegnazione = ModuloFunzioni.DATA_DUMMY Then
            LabelScadenzaPrimaAssegnazione.Text = My.Resources.Annullato.ToUpper()
            LabelScadenzaPrimaAssegnazione.ForeColor = Drawing.Color.DarkGray
            '
            LabelDataPrimaAssegnazione.Text = My.Resources.Annullato.ToUpper()
            LabelDataPrimaAssegnazione.ForeColor = Drawing.Color.DarkGray
            '
            LabelStatoObiettivoPrimaAssegnazione.Text = My.Resources.Annullato.ToUpper()
            LabelStatoObiettivoPrimaAssegnazione.ForeColor = Drawing.Color.DarkGray
            PictureBoxScadenzaAssegnazione.Image = CType(PictureBoxAnnullato.Image.Clone, Drawing.Image)
        Else
            ' Assigned: the time and deadline are shown in black, but the status still reads
            ' cancelled. No comparison is made, so a late assignment is not marked as failed.
            LabelDataPrimaAssegnazione.Text = Format(DataPrimaAssegnazione, FormatoDataOraBreve_inherited)
            LabelDataPrimaAssegnazione.ForeColor = Drawing.Color.Black

            LabelScadenzaPrimaAssegnazione.Text = Format(DataResponseLimiteNoSuspension, FormatoDataOraBreve_inherited)
            LabelScadenzaPrimaAssegnazione.ForeColor = Drawing.Color.Black
            '
            LabelStatoObiettivoPrimaAssegnazione.Text = My.Resources.Annullato.ToUpper()
            LabelStatoObiettivoPrimaAssegnazione.ForeColor = Drawing.Color.DarkGray
            PictureBoxScadenzaAssegnazione.Image = CType(PictureBoxAnnullato.Image.Clone, Drawing.Image)
        End If
    End Sub

    ''' <summary>
    ''' First processing of a cancelled call has the same two cases as the assignment cell.
    ''' </summary>
    Private Sub ChiamataAnnullata_ControllaPrimaLavorazione(ByVal DataPrimaLavorazione As Date,
                                                        ByVal DataStartProcessingLimiteNoSuspension As Date)
        If DataPrimaLavorazione = ModuloFunzioni.DATA_DUMMY Then
            LabelScadenzaPrimaLavorazione.Text = My.Resources.Annullato.ToUpper()
            LabelScadenzaPrimaLavorazione.ForeColor = Drawing.Color.DarkGray
            '
            LabelDataPrimaLavorazione.Text = My.Resources.Annullato.ToUpper()
            LabelDataPrimaLavorazione.ForeColor = Drawing.Color.DarkGray
            '
            LabelStatoObiettivoPrimaLavorazione.Text = My.Resources.Annullato.ToUpper()
            LabelStatoObiettivoPrimaLavorazione.ForeColor = Drawing.Color.DarkGray
            PictureBoxScadenzaInizioLavorazione.Image = CType(PictureBoxAnnullato.Image.Clone, Drawing.Image)
        Else
            LabelDataPrimaLavorazione.Text = Format(DataPrimaLavorazione, FormatoDataOraBreve_inherited)
            LabelDataPrimaLavorazione.ForeColor = Drawing.Color.Black

            LabelScadenzaPrimaLavorazione.Text = Format(DataStartProcessingLimiteNoSuspension, FormatoDataOraBreve_inherited)
            LabelScadenzaPrimaLavorazione.ForeColor = Drawing.Color.Black
            '
            LabelStatoObiettivoPrimaLavorazione.Text = My.Resources.Annullato.ToUpper()
            LabelStatoObiettivoPrimaLavorazione.ForeColor = Drawing.Color.DarkGray
            PictureBoxScadenzaInizioLavorazione.Image = CType(PictureBoxAnnullato.Image.Clone, Drawing.Image)
        End If
    End Sub

    Private Sub ChiamataAnnullata_ControllaChiusura(ByVal DataChiusura As Date,
                                               ByVal DataFixLimiteNoSuspension As Date)
        ' Closure of a cancelled call ignores both arguments: every closure cell reads cancelled
        ' whatever the dates are.
        LabelScadenzaChiusura.Text = My.Resources.Annullato.ToUpper()
        LabelScadenzaChiusura.ForeColor = Drawing.Color.DarkGray
        '
        LabelDataChiusura.Text = My.Resources.Annullato.ToUpper()
        LabelDataChiusura.ForeColor = Drawing.Color.DarkGray
        '
        LabelStatoObiettivoChiusura.Text = My.Resources.Annullato.ToUpper()
        LabelStatoObiettivoChiusura.ForeColor = Drawing.Color.DarkGray
        PictureBoxScadenzaChiusura.Image = CType(PictureBoxAnnullato.Image.Clone, Drawing.Image)
    End Sub
    '
    Private Sub ChiamataNonApprovata_ControllaPrimaAssegnazione(ByVal DataPrimaAssegnazione As Date,
                                                  ByVal DataResponseLimiteNoSuspension As Date)
        ' Not approved and not assigned: all three cells carry the not-approved text in dark gray
        ' and reuse the cancelled icon.
        If DataPrimaAssegnazione = ModuloFunzioni.DATA_DUMMY Then
            LabelScadenzaPrimaAssegnazione.Text = My.Resources.Non_approvato.ToUpper()
            LabelScadenzaPrimaAssegnazione.ForeColor = Drawing.Color.DarkGray
            '
            LabelDataPrimaAssegnazione.Text = My.Resources.Non_approvato.ToUpper()
            LabelDataPrimaAssegnazione.ForeColor = Drawing.Color.DarkGray
            '
            LabelStatoObiettivoPrimaAssegnazione.Text = My.Resources.Non_approvato.ToUpper()
            LabelStatoObiettivoPrimaAssegnazione.ForeColor = Drawing.Color.DarkGray
            PictureBoxScadenzaAssegnazione.Image = CType(PictureBoxAnnullato.Image.Clone, Drawing.Image)
        Else

            ' Assigned: the time and deadline are shown in dark gray, unlike the cancelled and
            ' undefined families, which print known times in black.
            LabelDataPrimaAssegnazione.Text = Format(DataPrimaAssegnazione, FormatoDataOraBreve_inherited)
            LabelDataPrimaAssegnazione.ForeColor = Drawing.Color.DarkGray

            LabelScadenzaPrimaAssegnazione.Text = Format(DataResponseLimiteNoSuspension, FormatoDataOraBreve_inherited)
            LabelScadenzaPrimaAssegnazione.ForeColor = Drawing.Color.DarkGray
            '
            LabelStatoObiettivoPrimaAssegnazione.Text = My.Resources.Non_approvato.ToUpper()
            LabelStatoObiettivoPrimaAssegnazione.ForeColor = Drawing.Color.DarkGray
            PictureBoxScadenzaAssegnazione.Image = CType(PictureBoxAnnullato.Image.Clone, Drawing.Image)
        End If
    End Sub

    ''' <summary>
    ''' First processing of a not-approved call has the same two cases as its assignment cell.
    ''' </summary>
    Private Sub ChiamataNonApprovata_ControllaPrimaLavorazione(ByVal DataPrimaLavorazione As Date,
                                                        ByVal DataStartProcessingLimiteNoSuspension As Date)
        If DataPrimaLavorazione = ModuloFunzioni.DATA_DUMMY Then
            LabelScadenzaPrimaLavorazione.Text = My.Resources.Non_approvato.ToUpper()
            LabelScadenzaPrimaLavorazione.ForeColor = Drawing.Color.DarkGray
            '
            LabelDataPrimaLavorazione.Text = My.Resources.Non_approvato.ToUpper()
            LabelDataPrimaLavorazione.ForeColor = Drawing.Color.DarkGray
            '
            LabelStatoObiettivoPrimaLavorazione.Text = My.Resources.Non_approvato.ToUpper()
            LabelStatoObiettivoPrimaLavorazione.ForeColor = Drawing.Color.DarkGray
            PictureBoxScadenzaInizioLavorazione.Image = CType(PictureBoxAnnullato.Image.Clone, Drawing.Image)
        Else
            LabelDataPrimaLavorazione.Text = Format(DataPrimaLavorazione, FormatoDataOraBreve_inherited)
            LabelDataPrimaLavorazione.ForeColor = Drawing.Color.DarkGray

            LabelScadenzaPrimaLavorazione.Text = Format(DataStartProcessingLimiteNoSuspension, FormatoDataOraBreve_inherited)
            LabelScadenzaPrimaLavorazione.ForeColor = Drawing.Color.DarkGray
            '
            LabelStatoObiettivoPrimaLavorazione.Text = My.Resources.Non_approvato.ToUpper()
            LabelStatoObiettivoPrimaLavorazione.ForeColor = Drawing.Color.DarkGray
            PictureBoxScadenzaInizioLavorazione.Image = CType(PictureBoxAnnullato.Image.Clone, Drawing.Image)
        End If
    End Sub

    Private Sub ChiamataNonApprovata_ControllaChiusura(ByVal DataChiusura As Date,
                                               ByVal DataFixLimiteNoSuspension As Date)
        ' Only the two value texts depend on whether a closure time exists; colours, status text
        ' and icon below are the same in both cases.
        If DataChiusura = ModuloFunzioni.DATA_DUMMY Then
            LabelScadenzaChiusura.Text = My.Resources.Non_approvato.ToUpper()
            LabelDataChiusura.Text = My.Resources.Non_approvato.ToUpper()
        Else
            LabelScadenzaChiusura.Text = Format(DataFixLimiteNoSuspension, FormatoDataOraBreve_inherited)
            LabelDataChiusura.Text = Format(DataChiusura, FormatoDataOraBreve_inherited)
        End If
        LabelScadenzaChiusura.ForeColor = Drawing.Color.DarkGray
        LabelDataChiusura.ForeColor = Drawing.Color.DarkGray
        '
        LabelStatoObiettivoChiusura.Text = My.Resources.Non_approvato.ToUpper()
        LabelStatoObiettivoChiusura.ForeColor = Drawing.Color.DarkGray
        PictureBoxScadenzaChiusura.Image = CType(PictureBoxAnnullato.Image.Clone, Drawing.Image)
    End Sub

    '
    Private Sub ChiamataIndefinita_ControllaPrimaAssegnazione(ByVal DataPrimaAssegnazione As Date,
                                                 ByVal DataResponseLimiteNoSuspension As Date)
        ' Undefined status and not assigned: every cell shows the undefined text with its own icon
        ' in dark gray.
        If DataPrimaAssegnazione = ModuloFunzioni.DATA_DUMMY Then
            LabelScadenzaPrimaAssegnazione.Text = My.Resources.Indefinito.ToUpper()
            LabelScadenzaPrimaAssegnazione.ForeColor = Drawing.Color.DarkGray
            '
            LabelDataPrimaAssegnazione.Text = My.Resources.Indefinito.ToUpper()
            LabelDataPrimaAssegnazione.ForeColor = Drawing.Color.DarkGray
            '
            LabelStatoObiettivoPrimaAssegnazione.Text = My.Resources.Indefinito.ToUpper()
            LabelStatoObiettivoPrimaAssegnazione.ForeColor = Drawing.Color.DarkGray
            PictureBoxScadenzaAssegnazione.Image = CType(PictureBoxIndefinito.Image.Clone, Drawing.Image)
        Else

            ' Assigned: the known time and deadline are shown in black, the status still reads
            ' undefined, and nothing is compared with the deadline.
            LabelDataPrimaAssegnazione.Text = Format(DataPrimaAssegnazione, FormatoDataOraBreve_inherited)
            LabelDataPrimaAssegnazione.ForeColor = Drawing.Color.Black

            LabelScadenzaPrimaAssegnazione.Text = Format(DataResponseLimiteNoSuspension, FormatoDataOraBreve_inherited)
            LabelScadenzaPrimaAssegnazione.ForeColor = Drawing.Color.Black
            '
            LabelStatoObiettivoPrimaAssegnazione.Text = My.Resources.Indefinito.ToUpper()
            LabelStatoObiettivoPrimaAssegnazione.ForeColor = Drawing.Color.DarkGray
            PictureBoxScadenzaAssegnazione.Image = CType(PictureBoxIndefinito.Image.Clone, Drawing.Image)
        End If
    End Sub

    ''' <summary>
    ''' First processing of an undefined call has the same two cases as the assignment cell.
    ''' </summary>
    Private Sub ChiamataIndefinita_ControllaPrimaLavorazione(ByVal DataPrimaLavorazione As Date,
                                                    ByVal DataStartProcessingLimiteNoSuspension As Date)
        If DataPrimaLavorazione = ModuloFunzioni.DATA_DUMMY Then
            LabelScadenzaPrimaLavorazione.Text = My.Resources.Indefinito.ToUpper()
            LabelScadenzaPrimaLavorazione.ForeColor = Drawing.Color.DarkGray
            '
            LabelDataPrimaLavorazione.Text = My.Resources.Indefinito.ToUpper()
            LabelDataPrimaLavorazione.ForeColor = Drawing.Color.DarkGray
            '
            LabelStatoObiettivoPrimaLavorazione.Text = My.Resources.Indefinito.ToUpper()
            LabelStatoObiettivoPrimaLavorazione.ForeColor = Drawing.Color.DarkGray
            PictureBoxScadenzaInizioLavorazione.Image = CType(PictureBoxIndefinito.Image.Clone, Drawing.Image)
        Else
            LabelDataPrimaLavorazione.Text = Format(DataPrimaLavorazione, FormatoDataOraBreve_inherited)
            LabelDataPrimaLavorazione.ForeColor = Drawing.Color.Black

            LabelScadenzaPrimaLavorazione.Text = Format(DataStartProcessingLimiteNoSuspension, FormatoDataOraBreve_inherited)
            LabelScadenzaPrimaLavorazione.ForeColor = Drawing.Color.Black
            '
            LabelStatoObiettivoPrimaLavorazione.Text = My.Resources.Indefinito.ToUpper()
            LabelStatoObiettivoPrimaLavorazione.ForeColor = Drawing.Color.DarkGray
            PictureBoxScadenzaInizioLavorazione.Image = CType(PictureBoxIndefinito.Image.Clone, Drawing.Image)
        End If
    End Sub

    ''' <summary>
    ''' Closure of an undefined call has the same two cases. Unlike the cancelled family, a known
    ''' closure time is still displayed.
    ''' </summary>
    Private Sub ChiamataIndefinita_ControllaChiusura(ByVal DataChiusura As Date,
                                             ByVal DataFixLimiteNoSuspension As Date)
        If DataChiusura = ModuloFunzioni.DATA_DUMMY Then
            LabelScadenzaChiusura.Text = My.Resources.Indefinito.ToUpper()
            LabelScadenzaChiusura.ForeColor = Drawing.Color.DarkGray
            '
            LabelDataChiusura.Text = My.Resources.Indefinito.ToUpper()
            LabelDataChiusura.ForeColor = Drawing.Color.DarkGray
            '
            LabelStatoObiettivoChiusura.Text = My.Resources.Indefinito.ToUpper()
            LabelStatoObiettivoChiusura.ForeColor = Drawing.Color.DarkGray
            PictureBoxScadenzaChiusura.Image = CType(PictureBoxIndefinito.Image.Clone, Drawing.Image)
        Else
            LabelDataChiusura.Text = Format(DataChiusura, FormatoDataOraBreve_inherited)
            LabelDataChiusura.ForeColor = Drawing.Color.Black

            LabelScadenzaChiusura.Text = Format(DataFixLimiteNoSuspension, FormatoDataOraBreve_inherited)
            LabelScadenzaChiusura.ForeColor = Drawing.Color.Black
            '
            LabelStatoObiettivoChiusura.Text = My.Resources.Indefinito.ToUpper()
            LabelStatoObiettivoChiusura.ForeColor = Drawing.Color.DarkGray
            PictureBoxScadenzaChiusura.Image = CType(PictureBoxIndefinito.Image.Clone, Drawing.Image)
        End If
    End Sub
#End Region
End Class
