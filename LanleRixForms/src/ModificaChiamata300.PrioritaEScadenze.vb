' Event handlers for the call-editing user control, covering priority, coverage, the service tree,
' services and assignment. A priority or coverage change first stores the picked Guid in a shared
' SID field. It then refreshes that choice's data: the response/fix minutes, or the contract
' graphic. Next it calls CambiaScadenzeChiamata, which asks two database functions for the
' response and fix deadlines and sets the status labels. ModificaValori always runs last. Each
' handler returns at once while FinestraInCaricamento is set, and each opens and closes its own
' SqlConnection.
Imports Microsoft.Msagl.GraphViewerGdi

Imports System.Data.SqlClient


Partial Public Class ModificaChiamata300
    Inherits System.Windows.Forms.UserControl

#Region " Dichiarazioni di variabili, costanti, enumerazioni e strutture "

#End Region

#Region " Dichiarazioni di controlli per la Windows Form Designer "

#End Region

#Region " Codice procedurale "

    ''' <summary>
    ''' Runs when the user picks a priority. It loads the response and fix minutes that the contract
    ''' allows for that priority, shows them, then recomputes the deadlines with the new
    ''' SIDPriorità.
    ''' </summary>
    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged

        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem

        Dim LocalSqlConnection As SqlConnection

        Dim LocalSqlCommand As SqlCommand
        Dim LocalSqlDataReader As SqlDataReader
        Dim RigheEstratte As Boolean
        Dim ErroreLettura As Boolean

        Dim Errore As Boolean
        Dim MessaggioErrore As String

        Dim QueryString As String

        ' Skipped while the control is loading, so selections made during setup do not run queries
        ' or call ModificaValori.
        If FinestraInCaricamento Then
            Exit Sub
        End If

#Region " Lettura della priorità di chiamata dalla ComboBox "

        ' The item's Tag holds the priority Guid. It is stored in the field because the deadline
        ' step below reads SIDPriorità, not the combo.
        SIDPriorità = ImageComboTipiPriorità.SelectedItem.Tag

#End Region

#Region " Lettura dei nuovi minuti "

        ' Each handler opens its own connection. If Open fails, the query is skipped and the
        ' minutes are shown as zero; the deadline step below reports the failure.
        LocalSqlConnection = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            LocalSqlConnection.Open()
        Catch SQLexc As Exception
            Errore = True
            MessaggioErrore = SQLexc.Message
        End Try

        If Not Errore Then

            ' The lookup is keyed by organization, contract and priority. Only the first returned
            ' row is read.
            QueryString = "Select MinutiResponse, MinutiFix"
            QueryString = QueryString & " from ContrattiTipiPriorità"
            QueryString = QueryString & " where SIDOrganizzazione = @SIDOrganizzazione"
            QueryString = QueryString & "   and SIDContratto = @SIDContratto"
            QueryString = QueryString & "   and SIDPriorità = @SIDPriorita"

            LocalSqlCommand = New SqlClient.SqlCommand(QueryString, LocalSqlConnection)
            LocalSqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            LocalSqlCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto)
            LocalSqlCommand.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)

            Try
                ' A failure here sets ErroreLettura rather than leaving the method. The else
                ' branch then takes the combo out of use.
                LocalSqlDataReader = LocalSqlCommand.ExecuteReader
            Catch SQLexc As Exception
                ErroreLettura = True
                MessaggioErrore = SQLexc.Message
            End Try

            If Not ErroreLettura Then

                With LocalSqlDataReader
                    ' GetInt16 requires both columns to be 16-bit integers. A NULL or another type
                    ' throws here, outside any Try.
                    If .HasRows Then
                        .Read()

                        MinutiResponse = .GetInt16(0)
                        MinutiFix = .GetInt16(1)

                    Else

                        ' The contract defines no row for this priority, so both minute values are
                        ' shown as zero.
                        MinutiResponse = 0
                        MinutiFix = 0

                    End If

                    .Close()
                End With

            Else

                ' On a read failure a placeholder item with the forbidden-priority icon and the
                ' GUID_NULLO key is added. SIDPriorità becomes GUID_NULLO and the combo is
                ' disabled, so the deadline query below runs with that null priority.
                ImageControlItem = New LanleRix.ImageControls.ImageControlItem

                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)

                SIDPriorità = GUID_NULLO
                ImageControlItem.Text = SIDPriorità.ToString
                ImageControlItem.Tag = SIDPriorità

                ImageComboTipiPriorità.AddItem(ImageControlItem)

                ImageComboTipiPriorità.Enabled = False

                MinutiResponse = 0
                MinutiFix = 0

            End If

            ' Both labels are written after either branch, so they always show the values just
            ' set.
            LabelMinutiResponse1.Text = MinutiResponse
            LabelMinutiFix1.Text = MinutiFix

            LocalSqlConnection.Close()

        Else

            ' Open failed, so no query ran. The minutes are zeroed, and the open error is reported
            ' later by CambiaScadenzeChiamata when its own Open fails too.
            MinutiResponse = 0
            MinutiFix = 0
            LabelMinutiResponse1.Text = MinutiResponse
            LabelMinutiFix1.Text = MinutiFix

        End If

#End Region

        'Scadenze
        CambiaScadenzeChiamata(DataApertura, DataAssegnazione, DataSospensione, DataChiusura, SIDOrganizzazione,
                                SIDContratto, SIDPriorità, SIDCopertura, SIDHardware, SIDSospensione)

        ' Called only after SIDPriorità and the deadline labels are current.
        ModificaValori()

    End Sub

    Private Sub ImageComboTipiCopertura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.Load
    End Sub

    ''' <summary>
    ''' Runs when the user picks a coverage. It redraws the contract graphic for that coverage and
    ''' recomputes the deadlines with the new SIDCopertura.
    ''' </summary>
    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged
        If FinestraInCaricamento Then
            Exit Sub
        End If

        'Copertura
        SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag


        'carica la grafica del contratto
        Dim ImmaginePrecedente As Image = PictureBoxGrafico.Image
        ' DisegnaGrafico draws on a fresh clone of the hidden base picture, so earlier drawings
        ' never pile up. The old image is disposed only after the PictureBox has been given the
        ' new one.
        PictureBoxGrafico.Image = CType(PictureBoxGraficoNascosto.Image.Clone, Image)
        If ImmaginePrecedente IsNot Nothing Then ImmaginePrecedente.Dispose()
        ' Drawing uses the coverage just stored, together with the current organization and
        ' contract.
        DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)

        'Scadenze
        CambiaScadenzeChiamata(DataApertura, DataAssegnazione, DataSospensione, DataChiusura, SIDOrganizzazione, SIDContratto, SIDPriorità, SIDCopertura, SIDHardware, SIDSospensione)

        ModificaValori()
    End Sub


    ''' <summary>
    ''' Computes the response and fix deadlines for the given call data with dbo.FNDateResponseLimit
    ''' and dbo.FNDateFixLimit, then fills four labels. Two show the deadline dates; the other two
    ''' give a status text and colour that depend on suspension, assignment and closure.
    ''' </summary>
    Private Sub CambiaScadenzeChiamata(ByVal DataAperturaChiamata As Date, ByVal DataAssegnazioneChiamata As Date, ByVal DataSospensioneChiamata As Date, ByVal DataChiusuraChiamata As Date, _
                                ByVal Organizzazione As Guid, ByVal Contratto As Guid, ByVal Priorità As Guid, _
                                ByVal Copertura As Guid, ByVal Hardware As Guid, ByVal Sospensione As Guid)

        Dim QueryString As String

        Dim LocalSqlConnection As SqlConnection

        Dim LocalSqlCommand As SqlCommand
        Dim LocalSqlDataReader As SqlDataReader
        Dim RigheEstratte As Boolean
        Dim ErroreLettura As Boolean

        Dim Errore As Boolean
        Dim MessaggioErrore As String

        ' If the query returns no row, these keep Date's default value, and the labels and
        ' comparisons below use it. If it fails, the error is shown and the labels are cleared.
        Dim DataResponseLimiteIpotetica As Date
        Dim DataFixLimiteIpotetica As Date

#Region " Generazione della stringa CalendarioString 'yyyy-mm-gg HH:NN:SS.mmm' "

        'anno
        Dim CalendarioAnnoString = Strings.Right("0000" & Year(DataAperturaChiamata), 4)

        'mesi
        Dim CalendarioMeseString = Strings.Right("00" & Month(DataAperturaChiamata), 2)

        'giorni
        Dim CalendarioGiornoString = Strings.Right("00" & DateAndTime.Day(DataAperturaChiamata), 2)

        'ore
        Dim CalendarioOraString = Strings.Right("00" & Hour(DataAperturaChiamata), 2)

        'minuti
        Dim CalendarioMinutoString = Strings.Right("00" & Minute(DataAperturaChiamata), 2)

#End Region

#Region " Query per il calcolo delle scadenze response austere e fix austere "

        ' The opening time goes in as an ODBC { ts } literal built from the padded parts above,
        ' with seconds forced to zero. For example, month 3, day 5 and time 9:07:42 give
        ' '...-03-05 09:07:00.000'.
        QueryString = "Select dbo.FNDateResponseLimit(@Organizzazione,"
        ' Databases at version 3.0.0 or later take two extra leading arguments, year and call
        ' number. The parameters for them are added at every version.
        If VersioneDataBase_internal >= New Version(3, 0, 0) Then
            QueryString = QueryString & "@AnnoRiferimento,"
            QueryString = QueryString & "@NumeroChiamata,"
        End If
        QueryString = QueryString & " @Contratto,"
        QueryString = QueryString & " @Copertura,"
        QueryString = QueryString & " @Priorita,"
        QueryString = QueryString & " @Hardware,"
        ' The result columns are named after the local variables, but the reader gets them by
        ' position: 0 is response, 1 is fix.
        QueryString = QueryString & " { ts '" & CalendarioAnnoString & "-" & CalendarioMeseString & "-" & CalendarioGiornoString & " " & CalendarioOraString & ":" & CalendarioMinutoString & ":00.000' }) as DataResponseLimiteIpotetica,"
        ' The fix function gets the same arguments and the same timestamp literal, so both
        ' deadlines start from the same moment.
        QueryString = QueryString & "dbo.FNDateFixLimit(@Organizzazione,"

        If VersioneDataBase_internal >= New Version(3, 0, 0) Then
            QueryString = QueryString & "@AnnoRiferimento,"
            QueryString = QueryString & "@NumeroChiamata,"
        End If
        QueryString = QueryString & " @Contratto,"
        QueryString = QueryString & " @Copertura,"
        QueryString = QueryString & " @Priorita,"
        QueryString = QueryString & " @Hardware,"
        QueryString = QueryString & " { ts '" & CalendarioAnnoString & "-" & CalendarioMeseString & "-" & CalendarioGiornoString & " " & CalendarioOraString & ":" & CalendarioMinutoString & ":00.000' }) as DataFixLimiteIpotetica"

        LocalSqlConnection = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            LocalSqlConnection.Open()
        Catch SQLexc As Exception
            Errore = True
            MessaggioErrore = SQLexc.Message
        End Try

        If Not Errore Then

            ' Organization, contract, coverage, priority and hardware come from the arguments.
            ' AnnoRiferimento and NumeroChiamata come from the control's fields.
            LocalSqlCommand = New SqlClient.SqlCommand(QueryString, LocalSqlConnection)
            LocalSqlCommand.Parameters.AddWithValue("@Organizzazione", Organizzazione)
            LocalSqlCommand.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento)
            LocalSqlCommand.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata)
            LocalSqlCommand.Parameters.AddWithValue("@Contratto", Contratto)
            LocalSqlCommand.Parameters.AddWithValue("@Copertura", Copertura)
            LocalSqlCommand.Parameters.AddWithValue("@Priorita", Priorità)
            LocalSqlCommand.Parameters.AddWithValue("@Hardware", Hardware)

            Try
                LocalSqlDataReader = LocalSqlCommand.ExecuteReader
            Catch SQLexc As Exception
                ErroreLettura = True
                MessaggioErrore = SQLexc.Message
            End Try

            If Not ErroreLettura Then

                With LocalSqlDataReader
                    ' Only the first row is read. Both columns must be non-null datetimes, or
                    ' GetDateTime throws.
                    If .HasRows Then
                        .Read()

                        DataResponseLimiteIpotetica = .GetDateTime(0)
                        DataFixLimiteIpotetica = .GetDateTime(1)

                    End If
                    .Close()
                End With

            End If

            LocalSqlConnection.Close()

        End If

        ' An error from either Open or ExecuteReader shows one message box, blanks all four labels
        ' and resets the two status backgrounds. This way no deadline from an earlier selection
        ' stays on screen.
        If Errore Or ErroreLettura Then
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            LabelScadenzaRisposta2.Text = ""
            LabelScadenzaChiusura2.Text = ""
            LabelRispostaScaduta.Text = ""
            LabelRispostaScaduta.BackColor = Color.White
            LabelChiusuraScaduta.Text = ""
            LabelChiusuraScaduta.BackColor = Color.White
            Exit Sub
        End If

#End Region

#Region " Visualizzazione in lunga"

        ' Equal to DATA_DUMMY means the call is not suspended, so real deadlines are shown. A
        ' suspended call shows only suspension texts.
        If DataSospensioneChiamata = DATA_DUMMY Then

            'Valori di risolvi in 
            LabelScadenzaRisposta2.Text = Format(DataResponseLimiteIpotetica, FormatoDataOraLunga_internal)
            'Valori di Chiudi in 
            LabelScadenzaChiusura2.Text = Format(DataFixLimiteIpotetica, FormatoDataOraLunga_internal)

            'Informazioni varie

            'Prima di tutto stabilmente se è assegnata o meno
            If DataAssegnazioneChiamata = DATA_DUMMY Then

                'La chiamata è da assegnare (quindi QUI E SOLO QUI) ha senso che si vada dei calcoli relativi a se la chiamata è in urgenza o meno
                If DateDiff(DateInterval.Minute, Date.Now, DataResponseLimiteIpotetica) < AllarmeChiamate Then

                    ' Reached when the minutes from now to the response limit are below
                    ' AllarmeChiamate. For example, with AllarmeChiamate 60, a limit 30 minutes
                    ' ahead gives 30 < 60 and URGENTE in yellow. A limit 10 minutes past gives
                    ' -10, and Now is later, so Scaduta in red.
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

                    ' More than the alarm window remains, so the status is within terms on white.
                    LabelRispostaScaduta.Text = My.Resources.Nei_termini
                    LabelRispostaScaduta.BackColor = Color.White
                    LabelRispostaScaduta.ForeColor = Color.Black

                End If

            ElseIf DataAssegnazioneChiamata > DataResponseLimiteIpotetica Then

                ' Assigned after the response limit counts as late, in red.
                LabelRispostaScaduta.Text = My.Resources.Assegnata_fuori_termine
                LabelRispostaScaduta.BackColor = Color.Red
                LabelRispostaScaduta.ForeColor = Color.Black

            Else

                ' Assigned at or before the limit counts as on time, since equality fails the >
                ' test above.
                LabelRispostaScaduta.Text = My.Resources.Assegnata_nei_termini
                LabelRispostaScaduta.BackColor = Color.White
                LabelRispostaScaduta.ForeColor = Color.Black

            End If

            ' The same three-way check as the response side is applied to the fix deadline, but it
            ' is driven by closure instead of assignment.
            If DataChiusuraChiamata = DATA_DUMMY Then

                'La chiamata è aperta
                If DateDiff(DateInterval.Minute, Date.Now, DataFixLimiteIpotetica) < AllarmeChiamate Then

                    ' The same alarm window is used. A negative minute difference always means the
                    ' limit has passed, so it shows Scaduta in red.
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
                'La chiamata è chiusa
                If DataChiusuraChiamata > DataFixLimiteIpotetica Then

                    ' Closed after the fix limit counts as late, in red.
                    LabelChiusuraScaduta.Text = My.Resources.Chiusa_fuori_termine
                    LabelChiusuraScaduta.BackColor = Color.Red
                    LabelChiusuraScaduta.ForeColor = Color.Black

                Else

                    ' Closed at or before the fix limit counts as on time.
                    LabelChiusuraScaduta.Text = My.Resources.Chiusa_nei_termini
                    LabelChiusuraScaduta.BackColor = Color.White
                    LabelChiusuraScaduta.ForeColor = Color.Black

                End If
            End If

        Else

            'Valori di risolvi in 
            LabelScadenzaRisposta2.Text = My.Resources.Chiamata_sospesa

            'Valori di Chiudi in 
            LabelScadenzaChiusura2.Text = My.Resources.Chiamata_sospesa

            'Informazioni varie

            If DataChiusuraChiamata = DATA_DUMMY Then
                'La chiamata è aperta
                'Sia che sia assegnata o meno qui la sospensione amministrativa è prioritaria
                'Sia che sia assegnata o meno qui la normale sospensione determina che sia assegnata per l'assunzione da parte di un operatore
                If SIDSospensione = GUID_SISTEMA Then

                    ' Suspension with the GUID_SISTEMA key wins over the assignment state. Both
                    ' labels get the same blue text.
                    LabelRispostaScaduta.Text = My.Resources.Sospensione_amministrativa
                    LabelRispostaScaduta.BackColor = Color.White
                    LabelRispostaScaduta.ForeColor = Color.Blue

                    LabelChiusuraScaduta.Text = My.Resources.Sospensione_amministrativa
                    LabelChiusuraScaduta.BackColor = Color.White
                    LabelChiusuraScaduta.ForeColor = Color.Blue


                Else
                    ' For any other open suspension, the assignment state chooses between the two
                    ' texts. Both labels match, blue on white.
                    If DataAssegnazione = DATA_DUMMY Then

                        'Disp. L'assunzione della sospensione per qualunque operatore

                        LabelRispostaScaduta.Text = My.Resources.Sospesa_da_assegnare
                        LabelRispostaScaduta.BackColor = Color.White
                        LabelRispostaScaduta.ForeColor = Color.Blue

                        LabelChiusuraScaduta.Text = My.Resources.Sospesa_da_assegnare
                        LabelChiusuraScaduta.BackColor = Color.White
                        LabelChiusuraScaduta.ForeColor = Color.Blue

                    Else

                        'Disp. L'assunzione della sospensione solo all'operatore che ha sospeso e ha la chiamata attiva

                        LabelRispostaScaduta.Text = My.Resources.Sospesa_assegnata
                        LabelRispostaScaduta.BackColor = Color.White
                        LabelRispostaScaduta.ForeColor = Color.Blue

                        LabelChiusuraScaduta.Text = My.Resources.Sospesa_assegnata
                        LabelChiusuraScaduta.BackColor = Color.White
                        LabelChiusuraScaduta.ForeColor = Color.Blue

                    End If

                End If


            Else

                ' A suspended call that is already closed shows one fixed text on both labels,
                ' whatever its assignment state.
                LabelRispostaScaduta.Text = My.Resources.Sospesa_chiusa
                LabelRispostaScaduta.BackColor = Color.White
                LabelRispostaScaduta.ForeColor = Color.Blue

                LabelChiusuraScaduta.Text = My.Resources.Sospesa_chiusa
                LabelChiusuraScaduta.BackColor = Color.White
                LabelChiusuraScaduta.ForeColor = Color.Blue

            End If

        End If
#End Region

    End Sub

    Private Sub Albero_BeforeCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles Albero.BeforeCollapse
        ' Every collapse is cancelled, so the tree always stays expanded.
        e.Cancel = True
    End Sub

    Private Sub Albero_BeforeLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles Albero.BeforeLabelEdit
        ' Every label edit is cancelled, so node texts cannot be changed.
        e.CancelEdit = True
    End Sub

    ''' <summary>
    ''' Adds the selected service or accessory to this call through LogiXSP_internal, then reloads
    ''' the list.
    ''' </summary>
    Private Sub ButtonAggiungiServizio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiServizio.Click

        Dim SIDServizioOAccessorio As Guid

        ' SelectedIndex is -1 when nothing is chosen, which leads to the warning below instead of
        ' a call.
        If ImageComboServiziAccessori.SelectedIndex >= 0 Then

            SIDServizioOAccessorio = CType(ImageComboServiziAccessori.SelectedItem.Tag, Guid)

            'Ho tolto il controllo perchè non mi fa configurare gli eventi predefiniti dalla rete
            'in quanto non ho la chiamata creata o assegnata 

            LogiXSP_internal.SPServizioAccessorioAggiungi(NomeServer_internal, NomeDataBase_internal, False,
                                 SIDOrganizzazione, GUID_NULLO, AnnoRiferimento, NumeroChiamata, SIDServizioOAccessorio)

            ' Success is known only from ErroreProcedura after the call. The list is reloaded only
            ' on success; on failure the stored error text is shown.
            If Not LogiXSP_internal.ErroreProcedura Then
                CaricaServiziAccessori()
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            MsgBox(My.Resources.Selezionare_prima_un_servizio, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub

    Private Sub ButtonAssegnaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAssegnaChiamata.Click

        Dim FormAssegnazioneChiamata250 As New FormAssegnazioneChiamata250

        ' The values are reloaded only when ShowDialogConDati returns True.
        If FormAssegnazioneChiamata250.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata) Then

            ' The event is raised before the operator and status panels are reloaded from the
            ' database.
            RaiseEvent ValoriGiàModificati()

            CaricaDatiOperatoreAssegnato()
            CaricaDatiStatoChiamata()

        End If

    End Sub

#End Region

End Class
