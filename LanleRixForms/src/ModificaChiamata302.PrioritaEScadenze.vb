' Part of a user control for editing a service call, this code keeps the contract's response and
' fix deadlines in step with the chosen priority and coverage. It also handles adding accessory
' services, opening the assignment dialog and locking the tree view. A selection change in either
' combo stores the chosen GUID in a shared field (SIDPriorità or SIDCopertura). It then calls
' CambiaScadenzeChiamata with the call's current dates and identifiers, and calls ModificaValori
' last. The FinestraInCaricamento flag stops both combo handlers from querying or recomputing
' while it is set.
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Partial Public Class ModificaChiamata302
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads the response and fix minutes configured for the organization, contract and newly
    ''' selected priority, and shows them. It then recomputes the deadline labels. Every path ends
    ''' with both minute fields set, to zero when nothing could be read.
    ''' </summary>
    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged
        Dim NewPriorità As ImageControlItem
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim StringaSQL As String
        Dim Dati As SqlDataReader
        Dim Errore As Boolean
        Dim ErroreImpostazioniContratto As Boolean

        ' While the flag is set, selection changes are ignored entirely, so no query runs and the
        ' minute labels keep their values.
        If Not FinestraInCaricamento Then
            ' The item's Tag holds the priority GUID; it is stored in the field before the query
            ' so that the query and the later deadline step both use it.
            SIDPriorità = ImageComboTipiPriorità.SelectedItem.Tag
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                Errore = True
                Dim ErrMsg As String = ex.Message
            End Try

            If Not Errore Then
                StringaSQL = "Select MinutiResponse, MinutiFix"
                StringaSQL = StringaSQL & " from ContrattiTipiPriorità"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDContratto = @SIDContratto"
                StringaSQL = StringaSQL & "   and SIDPriorità = @SIDPriorita"
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                Comando.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)
                Try
                    Dati = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreImpostazioniContratto = True
                    Dim ErrMsg As String = ex.Message
                End Try

                ' Only the first row is read. No row means the priority has no settings for this
                ' contract, which is shown as zero minutes rather than as an error.
                If Not ErroreImpostazioniContratto Then
                    With Dati
                        If .HasRows Then
                            .Read()
                            ' GetInt16 expects both columns to come back as 16-bit integers.
                            MinutiResponse = .GetInt16(0)
                            MinutiFix = .GetInt16(1)
                        Else
                            MinutiResponse = 0
                            MinutiFix = 0
                        End If
                        .Close()
                    End With
                Else
                    ' When the settings query fails, a placeholder item is added to the combo,
                    ' showing the forbidden-priority image and the null GUID as text and tag. The
                    ' combo is then disabled, and SIDPriorità becomes the null GUID, so the
                    ' deadline step below runs with that value.
                    NewPriorità = New ImageControlItem()
                    NewPriorità.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    SIDPriorità = ModuloFunzioni.GUID_NULLO
                    NewPriorità.Text = SIDPriorità.ToString
                    NewPriorità.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(NewPriorità)
                    ImageComboTipiPriorità.Enabled = False
                    MinutiResponse = 0
                    MinutiFix = 0
                End If

                ' The Integer minutes are converted implicitly to label text.
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix

                ' The connection is closed only on this path; on the other path it never opened.
                Connessione.Close()
            Else
                MinutiResponse = 0
                MinutiFix = 0
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix
            End If

            ' This runs even when the connection could not be opened; the deadline step reports
            ' the failure.
            CambiaScadenzeChiamata(DataApertura, DataAssegnazione, DataSospensione, DataChiusura, SIDOrganizzazione, SIDContratto, SIDPriorità, SIDCopertura, SIDHardware_internal, SIDSospensione)
            ' Called after the deadline labels are refreshed, so it runs with the new priority
            ' already in the fields.
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboTipiCopertura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.Load
    End Sub

    ''' <summary>
    ''' Stores the new coverage GUID, resets the graph picture and redraws it for the current
    ''' organization, contract and coverage. It then recomputes the deadlines, because they also
    ''' depend on coverage.
    ''' </summary>
    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged
        If Not FinestraInCaricamento Then
            SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag
            ' The old image is captured before being replaced and disposed only afterwards, so the
            ' PictureBox never holds a disposed image.
            Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
            ' A clone is used so that the hidden picture box keeps its own image intact as the
            ' starting point for every redraw.
            PictureBoxGrafico.Image = CType(PictureBoxGraficoNascosto.Image.Clone(), System.Drawing.Image)
            If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()
            DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
            CambiaScadenzeChiamata(DataApertura, DataAssegnazione, DataSospensione, DataChiusura, SIDOrganizzazione, SIDContratto, SIDPriorità, SIDCopertura, SIDHardware_internal, SIDSospensione)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Gets both limits in one row from dbo.FNDateResponseLimit and dbo.FNDateFixLimit, which take
    ''' the same arguments, and sets the four deadline and status labels. In the suspended branch,
    ''' the checks read the fields SIDSospensione and DataAssegnazione; both callers here pass those
    ''' same fields as arguments.
    ''' </summary>
    Private Sub CambiaScadenzeChiamata(ByVal DataAperturaChiamata As Date, _
            ByVal DataAssegnazioneChiamata As Date, ByVal DataSospensioneChiamata As Date, ByVal DataChiusuraChiamata As Date, _
            ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid, ByVal Copertura As Guid, _
            ByVal Hardware As Guid, ByVal Sospensione As Guid)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim StringaSQL As String
        Dim Dati As SqlDataReader
        Dim Errore As Boolean
        Dim ErroreQuery As Boolean
        Dim DataResponseLimiteIpotetica As Date
        Dim DataFixLimiteIpotetica As Date
        Dim Anno As String
        Dim Mese As String
        Dim Giorno As String
        Dim Ora As String
        Dim Minuto As String

        ' Each part is left-padded with zeros and cut to a fixed width. For example, month 3 gives
        ' "003", which becomes "03", and hour 9 becomes "09". Seconds are written as 00, so the
        ' opening time is truncated to the minute before being sent.
        Anno = Microsoft.VisualBasic.Right("0000" & Year(DataAperturaChiamata), 4)
        Mese = Microsoft.VisualBasic.Right("00" & Month(DataAperturaChiamata), 2)
        Giorno = Microsoft.VisualBasic.Right("00" & DateAndTime.Day(DataAperturaChiamata), 2)
        Ora = Microsoft.VisualBasic.Right("00" & Hour(DataAperturaChiamata), 2)
        Minuto = Microsoft.VisualBasic.Right("00" & Minute(DataAperturaChiamata), 2)

        StringaSQL = "Select dbo.FNDateResponseLimit(@Organizzazione,"
        ' From database version 3.0.0 on, both functions take the call's year and number right
        ' after the organization. The order here must match the function signatures.
        If VersioneDataBase_internal >= New Version(3, 0, 0) Then
            StringaSQL = StringaSQL & "@AnnoRiferimento,"
            StringaSQL = StringaSQL & "@NumeroChiamata,"
        End If
        StringaSQL = StringaSQL & " @Contratto,"
        StringaSQL = StringaSQL & " @Copertura,"
        StringaSQL = StringaSQL & " @Priorita,"
        StringaSQL = StringaSQL & " @Hardware,"
        ' The opening time is embedded as an ODBC timestamp literal built from numeric parts, so
        ' its format does not depend on the client culture settings.
        StringaSQL = StringaSQL & " { ts '" & Anno & "-" & Mese & "-" & Giorno & " " & Ora & ":" & Minuto & ":00.000' }) as DataResponseLimiteIpotetica,"
        StringaSQL = StringaSQL & "dbo.FNDateFixLimit(@Organizzazione,"
        If VersioneDataBase_internal >= New Version(3, 0, 0) Then
            StringaSQL = StringaSQL & "@AnnoRiferimento,"
            StringaSQL = StringaSQL & "@NumeroChiamata,"
        End If
        StringaSQL = StringaSQL & " @Contratto,"
        StringaSQL = StringaSQL & " @Copertura,"
        StringaSQL = StringaSQL & " @Priorita,"
        StringaSQL = StringaSQL & " @Hardware,"
        StringaSQL = StringaSQL & " { ts '" & Anno & "-" & Mese & "-" & Giorno & " " & Ora & ":" & Minuto & ":00.000' }) as DataFixLimiteIpotetica"

        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            Dim ErrMsg As String = ex.Message
            ' Unlike the priority handler, a failure here is reported to the user.
            MsgBox(ErrMsg, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then
            Comando = New SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@Organizzazione", Organizzazione)
            ' Both version-dependent parameters are always added, whether or not the SQL text
            ' references them.
            Comando.Parameters.AddWithValue("@AnnoRiferimento", CInt(AnnoRiferimento))
            Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
            Comando.Parameters.AddWithValue("@Contratto", Contratto)
            Comando.Parameters.AddWithValue("@Copertura", Copertura)
            Comando.Parameters.AddWithValue("@Priorita", Priorità)
            Comando.Parameters.AddWithValue("@Hardware", Hardware)
            Try
                Dati = Comando.ExecuteReader
            Catch ex As Exception
                ErroreQuery = True
                Dim ErrMsg As String = ex.Message
                MsgBox(ErrMsg, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErroreQuery Then
                With Dati
                    ' If no row comes back, both limits keep Date's default value and are
                    ' displayed and compared as such.
                    If .HasRows Then
                        .Read()
                        DataResponseLimiteIpotetica = .GetDateTime(0)
                        DataFixLimiteIpotetica = .GetDateTime(1)
                    End If
                    .Close()
                End With
            End If

            Connessione.Close()
        End If

        ' Without the limits an open call would show year-one deadlines and be marked expired.
        If (Errore Or ErroreQuery) And DataSospensioneChiamata = ModuloFunzioni.DATA_DUMMY Then
            LabelScadenzaRisposta2.Text = ""
            LabelScadenzaChiusura2.Text = ""
            LabelRispostaScaduta.Text = ""
            LabelRispostaScaduta.BackColor = Color.White
            LabelChiusuraScaduta.Text = ""
            LabelChiusuraScaduta.BackColor = Color.White
            Exit Sub
        End If

        ' DATA_DUMMY serves as the "not set" value for the suspension, assignment and closing
        ' dates. A call that is not suspended shows both computed limits.
        If DataSospensioneChiamata = ModuloFunzioni.DATA_DUMMY Then
            LabelScadenzaRisposta2.Text = Format(DataResponseLimiteIpotetica, FormatoDataOraLunga_internal)
            LabelScadenzaChiusura2.Text = Format(DataFixLimiteIpotetica, FormatoDataOraLunga_internal)

            ' For a call not yet assigned, the status compares the minutes left before the
            ' response limit with AllarmeChiamate. With a threshold of 60: 90 minutes left gives
            ' Nei_termini, 30 minutes left gives URGENTE in yellow, and a passed limit gives a
            ' negative difference and Scaduta in red.
            If DataAssegnazioneChiamata = ModuloFunzioni.DATA_DUMMY Then
                If DateDiff(DateInterval.Minute, Now, DataResponseLimiteIpotetica) < AllarmeChiamate Then
                    If Now > DataResponseLimiteIpotetica Then
                        LabelRispostaScaduta.Text = My.Resources.Scaduta
                        LabelRispostaScaduta.BackColor = Color.Red
                        LabelRispostaScaduta.ForeColor = Color.Black
                    Else
                        LabelRispostaScaduta.Text = My.Resources.URGENTE
                        LabelRispostaScaduta.BackColor = Color.Yellow
                        LabelRispostaScaduta.ForeColor = Color.Black
                    End If
                Else
                    LabelRispostaScaduta.Text = My.Resources.Nei_termini
                    LabelRispostaScaduta.BackColor = Color.White
                    LabelRispostaScaduta.ForeColor = Color.Black
                End If
            Else
                ' For an assigned call, only the assignment time counts. It must be strictly later
                ' than the limit to be out of terms; an assignment exactly at the limit is in
                ' terms.
                If DataAssegnazioneChiamata > DataResponseLimiteIpotetica Then
                    LabelRispostaScaduta.Text = My.Resources.Assegnata_fuori_termine
                    LabelRispostaScaduta.BackColor = Color.Red
                    LabelRispostaScaduta.ForeColor = Color.Black
                Else
                    LabelRispostaScaduta.Text = My.Resources.Assegnata_nei_termini
                    LabelRispostaScaduta.BackColor = Color.White
                    LabelRispostaScaduta.ForeColor = Color.Black
                End If
            End If

            ' The closing status follows the same rules as the response status, with the fix limit
            ' and the closing date in place of the response limit and assignment date.
            If DataChiusuraChiamata = ModuloFunzioni.DATA_DUMMY Then
                If DateDiff(DateInterval.Minute, Now, DataFixLimiteIpotetica) < AllarmeChiamate Then
                    If Now > DataFixLimiteIpotetica Then
                        LabelChiusuraScaduta.Text = My.Resources.Scaduta
                        LabelChiusuraScaduta.BackColor = Color.Red
                        LabelChiusuraScaduta.ForeColor = Color.Black
                    Else
                        LabelChiusuraScaduta.Text = My.Resources.URGENTE
                        LabelChiusuraScaduta.BackColor = Color.Yellow
                        LabelChiusuraScaduta.ForeColor = Color.Black
                    End If
                Else
                    LabelChiusuraScaduta.Text = My.Resources.Nei_termini
                    LabelChiusuraScaduta.BackColor = Color.White
                    LabelChiusuraScaduta.ForeColor = Color.Black
                End If
            Else
                If DataChiusuraChiamata > DataFixLimiteIpotetica Then
                    LabelChiusuraScaduta.Text = My.Resources.Chiusa_fuori_termine
                    LabelChiusuraScaduta.BackColor = Color.Red
                    LabelChiusuraScaduta.ForeColor = Color.Black
                Else
                    LabelChiusuraScaduta.Text = My.Resources.Chiusa_nei_termini
                    LabelChiusuraScaduta.BackColor = Color.White
                    LabelChiusuraScaduta.ForeColor = Color.Black
                End If
            End If
        Else
            ' Suspended calls show no limits, so this branch is reached even when the query
            ' failed. Both status labels are drawn in blue, and their text depends on the kind of
            ' suspension, the assignment and the closing.
            LabelScadenzaRisposta2.Text = My.Resources.Chiamata_sospesa
            LabelScadenzaChiusura2.Text = My.Resources.Chiamata_sospesa

            If DataChiusuraChiamata = ModuloFunzioni.DATA_DUMMY Then
                ' A suspension carrying GUID_SISTEMA is shown as administrative, whatever the
                ' assignment state.
                If SIDSospensione = ModuloFunzioni.GUID_SISTEMA Then
                    LabelRispostaScaduta.Text = My.Resources.Sospensione_amministrativa
                    LabelRispostaScaduta.BackColor = Color.White
                    LabelRispostaScaduta.ForeColor = Color.Blue

                    LabelChiusuraScaduta.Text = My.Resources.Sospensione_amministrativa
                    LabelChiusuraScaduta.BackColor = Color.White
                    LabelChiusuraScaduta.ForeColor = Color.Blue
                Else
                    If DataAssegnazione = ModuloFunzioni.DATA_DUMMY Then
                        LabelRispostaScaduta.Text = My.Resources.Sospesa_da_assegnare
                        LabelRispostaScaduta.BackColor = Color.White
                        LabelRispostaScaduta.ForeColor = Color.Blue

                        LabelChiusuraScaduta.Text = My.Resources.Sospesa_da_assegnare
                        LabelChiusuraScaduta.BackColor = Color.White
                        LabelChiusuraScaduta.ForeColor = Color.Blue
                    Else
                        LabelRispostaScaduta.Text = My.Resources.Sospesa_assegnata
                        LabelRispostaScaduta.BackColor = Color.White
                        LabelRispostaScaduta.ForeColor = Color.Blue

                        LabelChiusuraScaduta.Text = My.Resources.Sospesa_assegnata
                        LabelChiusuraScaduta.BackColor = Color.White
                        LabelChiusuraScaduta.ForeColor = Color.Blue
                    End If
                End If
            Else
                ' A call that is both suspended and closed shows the same text on both labels,
                ' whatever the kind of suspension.
                LabelRispostaScaduta.Text = My.Resources.Sospesa_chiusa
                LabelRispostaScaduta.BackColor = Color.White
                LabelRispostaScaduta.ForeColor = Color.Blue

                LabelChiusuraScaduta.Text = My.Resources.Sospesa_chiusa
                LabelChiusuraScaduta.BackColor = Color.White
                LabelChiusuraScaduta.ForeColor = Color.Blue
            End If
        End If
    End Sub

    Private Sub Albero_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles Albero.BeforeCollapse
        ' Cancelling every collapse keeps all tree nodes permanently expanded.
        e.Cancel = True
    End Sub

    Private Sub Albero_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles Albero.BeforeLabelEdit
        ' Node labels are display-only; every edit attempt is cancelled.
        e.CancelEdit = True
    End Sub

    ''' <summary>
    ''' Adds the selected accessory service to this call through the stored-procedure wrapper and
    ''' reloads the list on success. On failure, the wrapper's error description is shown and the
    ''' list is left unchanged.
    ''' </summary>
    Private Sub ButtonAggiungiServizio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAggiungiServizio.Click
        Dim CodiceServizio As Guid

        ' SelectedIndex is -1 when nothing is chosen, which leads to the warning instead of a
        ' call.
        If ImageComboServiziAccessori.SelectedIndex >= 0 Then
            CodiceServizio = ImageComboServiziAccessori.SelectedItem.Tag
            LogiXSP_internal.SPServizioAccessorioAggiungi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, ModuloFunzioni.GUID_NULLO, AnnoRiferimento, NumeroChiamata, CodiceServizio)
            ' The wrapper reports failure through ErroreProcedura rather than by throwing, so this
            ' flag must be checked after every call.
            If Not LogiXSP_internal.ErroreProcedura Then
                CaricaServiziAccessori()
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            MsgBox(My.Resources.Selezionare_prima_un_servizio, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Opens the assignment dialog for this call. Only a true result raises ValoriGiàModificati and
    ''' reloads the assigned operator and the call status; a cancelled dialog changes nothing here.
    ''' </summary>
    Private Sub ButtonAssegnaChiamata_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAssegnaChiamata.Click
        Dim FormAssegnazione As FormAssegnazioneChiamata250
        Dim OK As Boolean

        FormAssegnazione = New FormAssegnazioneChiamata250
        OK = FormAssegnazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)
        If OK Then
            RaiseEvent ValoriGiàModificati()
            CaricaDatiOperatoreAssegnato()
            CaricaDatiStatoChiamata()
        End If
    End Sub

End Class
