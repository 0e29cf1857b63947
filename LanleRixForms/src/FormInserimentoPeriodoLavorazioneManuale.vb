' Dialog that records one manual work period for a call, identified by organization, call type,
' reference year and call number, from a start and an end date-time chosen by the user.
' ShowDialogConDati stores the connection settings and call identifiers and then opens the form
' modally. Load localizes the captions, orders the tab stops and sets both pickers to now. The
' plus and minus buttons move either date by a minute, hour or day, and ControllaCoerenzaDate then
' keeps the end after the start, while picker changes refresh the duration label. OK asks for
' credentials in a second dialog and sends the period to a stored procedure through the SP
' instance.
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures

Public Class FormInserimentoPeriodoLavorazioneManuale
    ''' <summary>
    ''' Guard so InizializzaControllo does its work once per form instance; later calls keep the
    ''' first server, database and timeout even if different ones are passed.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False
    Private NomeServer As String
    Private NomeDatabase As String
    Private ConnectionTimeOut As Short
    ''' <summary>
    ''' Identifiers of the call the period belongs to, set by ShowDialogConDati and passed unchanged
    ''' to the stored procedure in ButtonOK_Click.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDTipoChiamata As Guid
    Private AnnoRiferimento As Short
    Private NumeroChiamata As Integer
    ''' <summary>
    ''' Stored-procedure helper built in InizializzaControllo with the connection timeout;
    ''' ButtonOK_Click reads its error flag and description after each call.
    ''' </summary>
    Private LogiXSP As SP
    Private ChiaviRegistro As ChiaviRegistro
    ''' <summary>
    ''' Date and time display formats read once from ChiaviRegistro and handed to both pickers in
    ''' Load, so they must be filled before the form is shown.
    ''' </summary>
    Private FormatoDataBreve As String
    Private FormatoOrarioBreve As String

    ''' <summary>
    ''' Creates the SP helper and reads the display formats; it has to run before Load, which
    ''' ShowDialogConDati ensures by calling it ahead of ShowDialog.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato = False Then
            SwControlloInizializzato = True
            Me.NomeServer = NomeServer
            Me.NomeDatabase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
            '
            LogiXSP = New SP(ConnectionTimeOut)
            ChiaviRegistro = New ChiaviRegistro
            '
            FormatoDataBreve = ChiaviRegistro.FormatoDataBreve
            FormatoOrarioBreve = ChiaviRegistro.FormatoOrarioBreve
        End If
    End Sub

    ''' <summary>
    ''' Entry point for callers: every argument is stored in fields before ShowDialog, because Load
    ''' and ButtonOK_Click read them while the modal dialog is open; the call returns only when the
    ''' form closes.
    ''' </summary>
    Public Sub ShowDialogConDati(
               ByVal NomeServer As String,
               ByVal NomeDatabase As String,
               ByVal ConnectionTimeOut As Short,
               ByVal SIDOrganizzazione As System.Guid,
               ByVal SIDTipoChiamata As System.Guid,
               ByVal AnnoRiferimento As Short,
               ByVal NumeroChiamata As Integer)
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        '
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDTipoChiamata = SIDTipoChiamata
        '
        Me.AnnoRiferimento = AnnoRiferimento
        Me.NumeroChiamata = NumeroChiamata
        ' Blocks until the form closes, for example after a successful insert in ButtonOK_Click.
        Me.ShowDialog()
    End Sub

    Private Sub FormInserimentoPeriodoLavorazioneManuale_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs before anything else in Load so every caption comes from My.Resources.
        GlobalizzaControlli()
        '
        LabelDataInizioLavorazione.BackColor = Color.Transparent
        LabelAggiungiADataIniziale.BackColor = Color.Transparent
        LabelSottraiDaDataIniziale.BackColor = Color.Transparent
        '
        LabelDataFineLavorazione.BackColor = Color.Transparent
        LabelAggiungiADataFinale.BackColor = Color.Transparent
        LabelSottraiDaDataFinale.BackColor = Color.Transparent
        '
        LabelDescrizioneDurataDelPeriodo.BackColor = Color.Transparent
        '
        Dim NumeroControlli As Integer = 0
        With Me
            .CalendarioPersonalizzatoDataOraInizio.TabIndex = NumeroControlli : NumeroControlli += 1
            .ButtonAggiungiUnMinutoADataIniziale.TabIndex = NumeroControlli : NumeroControlli += 1
            .ButtonAggiungiUnOraADataIniziale.TabIndex = NumeroControlli : NumeroControlli += 1
            .ButtonAggiungiUnGiornoADataIniziale.TabIndex = NumeroControlli : NumeroControlli += 1
            .ButtonSottraiUnMinutoDaDataIniziale.TabIndex = NumeroControlli : NumeroControlli += 1
            .ButtonSottraiUnOraDaDataIniziale.TabIndex = NumeroControlli : NumeroControlli += 1
            .ButtonSottraiUnGiornoDaDataIniziale.TabIndex = NumeroControlli : NumeroControlli += 1
            .CalendarioPersonalizzatoDataOraFine.TabIndex = NumeroControlli : NumeroControlli += 1
            .ButtonAggiungiUnMinutoADataFinale.TabIndex = NumeroControlli : NumeroControlli += 1
            .ButtonAggiungiUnOraADataFinale.TabIndex = NumeroControlli : NumeroControlli += 1
            .ButtonAggiungiUnGiornoADataFinale.TabIndex = NumeroControlli : NumeroControlli += 1
            .ButtonSottraiUnMinutoDaDataFinale.TabIndex = NumeroControlli : NumeroControlli += 1
            .ButtonSottraiUnOraDaDataFinale.TabIndex = NumeroControlli : NumeroControlli += 1
            .ButtonSottraiUnGiornoDaDataFinale.TabIndex = NumeroControlli : NumeroControlli += 1
            .ButtonOK.TabIndex = NumeroControlli : NumeroControlli += 1
            .ButtonAnnulla.TabIndex = NumeroControlli
        End With
        '
        CalendarioPersonalizzatoDataOraInizio.SetValue(DateTimePickerFormat.Custom, FormatoDataBreve, FormatoOrarioBreve, Date.Now)
        CalendarioPersonalizzatoDataOraFine.SetValue(DateTimePickerFormat.Custom, FormatoDataBreve, FormatoOrarioBreve, Date.Now)
    End Sub

    ''' <summary>
    ''' Loads every visible text of the form from the project resources; the warning label joins two
    ''' sentences and adds the separating and final full stops itself.
    ''' </summary>
    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Inserisci_un_periodo_di_lavorazione
        LabelAvviso.Text = My.Resources.Inserire_i_periodi_di_lavorazione_uno_alla_volta_partendo_da_più_vecchio &
                           ". " &
                           My.Resources.Non_è_possibile_inserire_periodi_di_lavorazione_precedenti_all_ultimo_periodo_inserito &
                           "."
        LabelDataInizioLavorazione.Text = My.Resources.Data_di_inizio_della_lavorazione
        LabelDataFineLavorazione.Text = My.Resources.Data_di_termine_della_lavorazione
        LabelDescrizioneDurataDelPeriodo.Text = My.Resources.Durata_del_periodo_di_lavorazione
        LabelAggiungiADataIniziale.Text = My.Resources.Aggiungi
        ButtonAggiungiUnMinutoADataIniziale.Text = My.Resources.Minuto
        ButtonAggiungiUnOraADataIniziale.Text = My.Resources.Ora
        ButtonAggiungiUnGiornoADataIniziale.Text = My.Resources.Giorno
        LabelSottraiDaDataIniziale.Text = My.Resources.Sottrai
        ButtonSottraiUnMinutoDaDataIniziale.Text = My.Resources.Minuto
        ButtonSottraiUnOraDaDataIniziale.Text = My.Resources.Ora
        ButtonSottraiUnGiornoDaDataIniziale.Text = My.Resources.Giorno
        LabelAggiungiADataFinale.Text = My.Resources.Aggiungi
        ButtonAggiungiUnMinutoADataFinale.Text = My.Resources.Minuto
        ButtonAggiungiUnOraADataFinale.Text = My.Resources.Ora
        ButtonAggiungiUnGiornoADataFinale.Text = My.Resources.Giorno
        LabelSottraiDaDataFinale.Text = My.Resources.Sottrai
        ButtonSottraiUnMinutoDaDataFinale.Text = My.Resources.Minuto
        ButtonSottraiUnOraDaDataFinale.Text = My.Resources.Ora
        ButtonSottraiUnGiornoDaDataFinale.Text = My.Resources.Giorno
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Writes a readable duration into LabelDurataDelPeriodo, or a message when the end equals or
    ''' precedes the start. It uses the Days, Hours and Minutes components of the TimeSpan, not
    ''' totals, and ignores seconds.
    ''' </summary>
    Sub CalcolaDifferenzaDate()
        With Me
            Dim Risultato As String
            '
            Dim DataOraInizio As Date
            Dim DataOraFine As Date
            '
            Dim Delta As TimeSpan
            Dim DifferenzaMinuti As Integer
            Dim DifferenzaOre As Integer
            Dim DifferenzaGiorni As Integer
            '
            Dim Intervallo As DateInterval = DateInterval.Minute
            '
            DataOraInizio = .CalendarioPersonalizzatoDataOraInizio.Valore
            DataOraFine = .CalendarioPersonalizzatoDataOraFine.Valore
            '
            If DataOraFine > DataOraInizio Then
                Delta = DataOraFine - DataOraInizio
                DifferenzaMinuti = Delta.Minutes
                DifferenzaOre = Delta.Hours
                DifferenzaGiorni = Delta.Days
                '
                If DifferenzaMinuti > 0 OrElse (DifferenzaOre = 0 AndAlso DifferenzaGiorni = 0) Then
                    Intervallo = DateInterval.Minute
                ElseIf DifferenzaOre > 0 Then
                    Intervallo = DateInterval.Hour
                Else
                    Intervallo = DateInterval.Day
                End If
                '
                If Intervallo = DateInterval.Day Then
                    ' Day is chosen only when hours and minutes are both zero, so the day count
                    ' alone describes the span.
                    Risultato = DifferenzaGiorni.ToString & " " & My.Resources.Giorni.ToLower
                ElseIf Intervallo = DateInterval.Hour Then
                    ' Hour means minutes are zero; days are shown only when present, so 26 hours
                    ' becomes 1 day and 2 hours.
                    If DifferenzaGiorni > 0 Then
                        Risultato = DifferenzaGiorni.ToString & " " &
                                    My.Resources.Giorni.ToLower & " " &
                                    My.Resources.E.ToLower & " " &
                                    DifferenzaOre.ToString & " " &
                                    My.Resources.Ore &
                                    "."
                    Else
                        Risultato = DifferenzaOre.ToString & " " &
                                    My.Resources.Ore &
                                    "."
                    End If
                Else
                    ' Minute branch: days and hours appear only when nonzero, so 1 day 0 hours 5
                    ' minutes reads as days and minutes, while 1 day 3 hours 5 minutes lists all
                    ' three with a comma after the days.
                    If DifferenzaGiorni > 0 Then
                        Risultato = DifferenzaGiorni.ToString & " " &
                                    My.Resources.Giorni.ToLower

                        If DifferenzaOre > 0 Then
                            Risultato &=
                                    ", " &
                                    DifferenzaOre.ToString & " " &
                                    My.Resources.Ore.ToLower & " " &
                                    My.Resources.E.ToLower & " " &
                                    DifferenzaMinuti.ToString & " " &
                                    My.Resources.Minuti.ToLower &
                                    "."
                        Else
                            Risultato &=
                                    " " &
                                    My.Resources.E.ToLower & " " &
                                    DifferenzaMinuti.ToString & " " &
                                    My.Resources.Minuti.ToLower &
                                    "."
                        End If
                    ElseIf DifferenzaOre > 0 Then
                        Risultato = DifferenzaOre.ToString & " " &
                                    My.Resources.Ore.ToLower & " " &
                                    My.Resources.E.ToLower & " " &
                                    DifferenzaMinuti.ToString & " " &
                                    My.Resources.Minuti.ToLower &
                                    "."
                    Else
                        Risultato = DifferenzaMinuti.ToString & " " &
                                    My.Resources.Minuti.ToLower
                    End If
                End If
                .LabelDurataDelPeriodo.Text = Risultato
            ElseIf DataOraFine = DataOraInizio Then
                .LabelDurataDelPeriodo.Text = My.Resources.La_data_di_fine_lavorazione_coincide_con_la_data_di_inizio &
                                              "!"
            Else
                .LabelDurataDelPeriodo.Text = My.Resources.La_data_di_fine_lavorazione_precede_la_data_di_inizio &
                                              "!"
            End If
        End With
    End Sub

    ''' <summary>
    ''' Called after each plus or minus button; when the end is not strictly after the start it
    ''' warns with an application-modal message box and moves the end to one minute after the start,
    ''' so start 10:00 and end 09:30 become start 10:00 and end 10:01.
    ''' </summary>
    Private Sub ControllaCoerenzaDate()
        With Me
            Dim DataOraInizio As Date
            Dim DataOraFine As Date
            '
            DataOraInizio = .CalendarioPersonalizzatoDataOraInizio.Valore
            DataOraFine = .CalendarioPersonalizzatoDataOraFine.Valore
            '
            If DataOraFine < DataOraInizio Then
                MsgBox(My.Resources.La_data_finale_non_può_precedere_la_data_iniziale,
                       MsgBoxStyle.Exclamation + MsgBoxStyle.ApplicationModal)
                ' In both cases the end is set one minute after the start, so after a rejected
                ' nudge the end follows the start.
                .CalendarioPersonalizzatoDataOraFine.Valore = DateAdd(DateInterval.Minute, 1, .CalendarioPersonalizzatoDataOraInizio.Valore)
            ElseIf DataOraFine = DataOraInizio Then
                MsgBox(My.Resources.La_data_finale_non_può_essere_uguale_alla_data_iniziale,
                       MsgBoxStyle.Exclamation + MsgBoxStyle.ApplicationModal)
                .CalendarioPersonalizzatoDataOraFine.Valore = DateAdd(DateInterval.Minute, 1, .CalendarioPersonalizzatoDataOraInizio.Valore)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Recomputes the duration label whenever the start picker raises ValueChanged.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataOraInizio_ValueChanged(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataOraInizio.ValueChanged
        CalcolaDifferenzaDate()
    End Sub

    ''' <summary>
    ''' Same refresh for the end picker, so the label follows either date.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataOraFine_ValueChanged(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataOraFine.ValueChanged
        CalcolaDifferenzaDate()
    End Sub

    Private Sub CalendarioPersonalizzatoDataOraFine_Load(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataOraFine.Load
    End Sub

    ''' <summary>
    ''' Each nudge button edits one picker's Valore with DateAdd and then runs
    ''' ControllaCoerenzaDate; moving the start past the end therefore also drags the end along.
    ''' </summary>
    Private Sub ButtonAggiungiUnMinutoADataIniziale_Click(sender As Object, e As EventArgs) Handles ButtonAggiungiUnMinutoADataIniziale.Click
        With Me
            .CalendarioPersonalizzatoDataOraInizio.Valore = DateAdd(DateInterval.Minute, 1, .CalendarioPersonalizzatoDataOraInizio.Valore)
            ControllaCoerenzaDate()
        End With
    End Sub

    Private Sub ButtonAggiungiUnOraADataIniziale_Click(sender As Object, e As EventArgs) Handles ButtonAggiungiUnOraADataIniziale.Click
        With Me
            .CalendarioPersonalizzatoDataOraInizio.Valore = DateAdd(DateInterval.Hour, 1, .CalendarioPersonalizzatoDataOraInizio.Valore)
            ControllaCoerenzaDate()
        End With
    End Sub

    Private Sub ButtonAggiungiUnGiornoADataIniziale_Click(sender As Object, e As EventArgs) Handles ButtonAggiungiUnGiornoADataIniziale.Click
        With Me
            .CalendarioPersonalizzatoDataOraInizio.Valore = DateAdd(DateInterval.Day, 1, .CalendarioPersonalizzatoDataOraInizio.Valore)
            ControllaCoerenzaDate()
        End With
    End Sub

    ''' <summary>
    ''' Subtracting from the start cannot break a valid period, but the check still catches a state
    ''' that was already invalid.
    ''' </summary>
    Private Sub ButtonSottraiUnMinutoDaDataIniziale_Click(sender As Object, e As EventArgs) Handles ButtonSottraiUnMinutoDaDataIniziale.Click
        With Me
            .CalendarioPersonalizzatoDataOraInizio.Valore = DateAdd(DateInterval.Minute, -1, .CalendarioPersonalizzatoDataOraInizio.Valore)
            ControllaCoerenzaDate()
        End With
    End Sub

    Private Sub ButtonSottraiUnOraDaDataIniziale_Click(sender As Object, e As EventArgs) Handles ButtonSottraiUnOraDaDataIniziale.Click
        With Me
            .CalendarioPersonalizzatoDataOraInizio.Valore = DateAdd(DateInterval.Hour, -1, .CalendarioPersonalizzatoDataOraInizio.Valore)
            ControllaCoerenzaDate()
        End With
    End Sub

    Private Sub ButtonSottraiUnGiornoDaDataIniziale_Click(sender As Object, e As EventArgs) Handles ButtonSottraiUnGiornoDaDataIniziale.Click
        With Me
            .CalendarioPersonalizzatoDataOraInizio.Valore = DateAdd(DateInterval.Day, -1, .CalendarioPersonalizzatoDataOraInizio.Valore)
            ControllaCoerenzaDate()
        End With
    End Sub

    ''' <summary>
    ''' Adding to the end only lengthens the period, so the check can fail here only if the end was
    ''' already more than the added amount behind the start.
    ''' </summary>
    Private Sub ButtonAggiungiUnMinutoADataFinale_Click(sender As Object, e As EventArgs) Handles ButtonAggiungiUnMinutoADataFinale.Click
        With Me
            .CalendarioPersonalizzatoDataOraFine.Valore = DateAdd(DateInterval.Minute, 1, .CalendarioPersonalizzatoDataOraFine.Valore)
            ControllaCoerenzaDate()
        End With
    End Sub

    Private Sub ButtonAggiungiUnOraADataFinale_Click(sender As Object, e As EventArgs) Handles ButtonAggiungiUnOraADataFinale.Click
        With Me
            .CalendarioPersonalizzatoDataOraFine.Valore = DateAdd(DateInterval.Hour, 1, .CalendarioPersonalizzatoDataOraFine.Valore)
            ControllaCoerenzaDate()
        End With
    End Sub

    Private Sub ButtonAggiungiUnGiornoADataFinale_Click(sender As Object, e As EventArgs) Handles ButtonAggiungiUnGiornoADataFinale.Click
        With Me
            .CalendarioPersonalizzatoDataOraFine.Valore = DateAdd(DateInterval.Day, 1, .CalendarioPersonalizzatoDataOraFine.Valore)
            ControllaCoerenzaDate()
        End With
    End Sub

    ''' <summary>
    ''' One minute off a one-minute period makes the dates equal: start 10:00 and end 10:01 give
    ''' 10:00, and the check sets the end back to 10:01.
    ''' </summary>
    Private Sub ButtonSottraiUnMinutoDaDataFinale_Click(sender As Object, e As EventArgs) Handles ButtonSottraiUnMinutoDaDataFinale.Click
        With Me
            .CalendarioPersonalizzatoDataOraFine.Valore = DateAdd(DateInterval.Minute, -1, .CalendarioPersonalizzatoDataOraFine.Valore)
            ControllaCoerenzaDate()
        End With
    End Sub

    Private Sub ButtonSottraiUnOraDaDataFinale_Click(sender As Object, e As EventArgs) Handles ButtonSottraiUnOraDaDataFinale.Click
        With Me
            .CalendarioPersonalizzatoDataOraFine.Valore = DateAdd(DateInterval.Hour, -1, .CalendarioPersonalizzatoDataOraFine.Valore)
            ControllaCoerenzaDate()
        End With
    End Sub

    ''' <summary>
    ''' A day subtracted from an end less than a day after the start leaves the end one minute after
    ''' the start once the check has run.
    ''' </summary>
    Private Sub ButtonSottraiUnGiornoDaDataFinale_Click(sender As Object, e As EventArgs) Handles ButtonSottraiUnGiornoDaDataFinale.Click
        With Me
            .CalendarioPersonalizzatoDataOraFine.Valore = DateAdd(DateInterval.Day, -1, .CalendarioPersonalizzatoDataOraFine.Valore)
            ControllaCoerenzaDate()
        End With
    End Sub

    ''' <summary>
    ''' Saves the period: the chosen dates are captured, a credentials dialog is shown, and only if
    ''' it returns True is the period sent to the stored procedure together with Password and
    ''' StatusPassword.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim FormLogin As FormInserimentoWorkinfo350
        Dim Password As String = ""
        Dim StatusPassword As Boolean = False
        Dim DataOraInizio As Date
        Dim DataOraFine As Date
        '
        FormLogin = New FormInserimentoWorkinfo350
        ' The dates are read before the credentials dialog opens, so the submitted period is the
        ' one on screen when OK was pressed.
        DataOraInizio = CalendarioPersonalizzatoDataOraInizio.Valore
        DataOraFine = CalendarioPersonalizzatoDataOraFine.Valore
        ' When the credentials dialog returns False nothing is sent and this form stays open.
        If FormLogin.ShowDialogConDati(Password, StatusPassword, False) Then
            LogiXSP.EseguiProcessoAScalare_SPChiamataInserisciMinutiLavorati_ASYNC(NomeServer, NomeDatabase,
                                                                                   SIDOrganizzazione,
                                                                                   SIDTipoChiamata,
                                                                                   AnnoRiferimento,
                                                                                   NumeroChiamata,
                                                                                   DataOraInizio, DataOraFine,
                                                                                   Password, StatusPassword)
            ' Success shows a confirmation and closes the form, ending ShowDialogConDati; on error
            ' the procedure's description is shown and the form stays open so the user can change
            ' the dates and press OK again.
            If LogiXSP.ErroreProcedura = False Then
                MsgBox(My.Resources.Il_periodo_di_lavorazione_è_stato_inserito_correttamente, MsgBoxStyle.Exclamation,
                       My.Resources.Attenzione)
                Close()
            Else
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub
End Class
