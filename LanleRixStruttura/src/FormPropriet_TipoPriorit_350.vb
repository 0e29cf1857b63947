' Edits one priority type of a contract: a description plus three minute thresholds.
' ShowDialogConDati stores the connection data and the four SIDs, then either loads the existing
' row through CaricaDati or fills in defaults when the priority SID is GUID_NULLO, and finally
' shows the form modally. The change handlers raise a modified flag that FormClosing uses to ask
' for confirmation, and ButtonOK writes through the SP helper and clears that flag. The caller
' gets True and the trimmed description only after a save succeeds.
#Region "Import"
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
#End Region

Public Class FormProprietàTipoPriorità350

#Region "Finestre di dialogo subordinate"

#End Region

#Region "Variabili locali"
    ''' <summary>
    ''' Becomes True only in ButtonOK_Click after a save without error; cancelling or closing leaves
    ''' it False.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    ''' <summary>
    ''' Set by every change handler, including programmatic value changes, so ShowDialogConDati
    ''' resets it after filling the controls and before ShowDialog.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private LogiXSP_internal As SP

    ''' <summary>
    ''' Together with the fornitore, contratto and priorità SIDs, this forms the key that CaricaDati
    ''' filters on and that is passed unchanged to SPPrioritàCreaOModifica.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDFornitore_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDPriorità_internal As Guid

    Private DescrizionePriorità_internal As String = ""
#End Region

#Region "Proprietà"

#End Region

#Region "Routine di servizio"

    ''' <summary>
    ''' Show del form e ritorno del valore
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Integer, _
                                      ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SIDPriorità As Guid, _
                                      ByRef DescrizionePriorità As String) As Boolean

        ' Salvataggio dati
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        ' The SP instance is used both to build the connection string in CaricaDati and to write
        ' the record in ButtonOK_Click.
        LogiXSP_internal = New SP(ConnectionTimeOut)
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDFornitore_internal = SIDFornitore
        SIDContratto_internal = SIDContratto
        SIDPriorità_internal = SIDPriorità

        ' Esegui il ciclo solo se hai un SID priorità non nullo
        If SIDPriorità_internal <> GUID_NULLO Then

            ' Carica solo i dati necessari
            If CaricaDati() Then

                ' Valori non mofificati
                SwValoriModificati_internal = False

                ' Visualizza la form
                Me.ShowDialog()
            End If
        Else

            ' Se nuova priorità imposta i valori di default
            Me.TextBoxDescrizionePriorità.Text = My.Resources.Nuova_priorità
            ' Defaults are 120 minutes (2 hours) to assignment, 240 (4 hours) to start of
            ' processing and 1440 (24 hours) to closure; each must fall inside the control's
            ' Minimum–Maximum range or the assignment throws.
            Me.NumericUpDownMinutiResponse.Value = 120
            Me.NumericUpDownMinutiStartProcessing.Value = 240
            Me.NumericUpDownMinutiFix.Value = 1440

            ' Valori non mofificati
            SwValoriModificati_internal = False

            ' Visualizza la form
            Me.ShowDialog()
        End If

        ' Passa il valore di ritorno
        If ValoreRitorno_internal Then

            ' The ByRef argument is written only on success, so after a cancel the caller's
            ' variable keeps its previous value.
            DescrizionePriorità = DescrizionePriorità_internal

        End If

        ' Ritorno False se non modificato ed usci con ESC
        Return ValoreRitorno_internal

    End Function

    ''' <summary>
    ''' Runs for every close path: OK, Annulla, ESC and the window's close box. After a successful
    ''' OK the flag is already False, so no prompt appears.
    ''' </summary>
    Private Sub FormProprietàTipoPriorità_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Se i valori sono stati modificati chiede conferma alla chiusura
        If SwValoriModificati_internal = True Then
            Select Case MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, _
                    MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
                ' Nothing needs to be done here; leaving e.Cancel False lets the close proceed and
                ' discards the edits.
                Case MsgBoxResult.Yes
                    ' Cancellare il flag: permette la chiusura
                Case MsgBoxResult.No
                    ' Non permette la chiusura
                    e.Cancel = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Runs inside ShowDialog, after CaricaDati or the defaults have filled the controls; it
    ''' changes only labels and tab order, so the modified flag stays False.
    ''' </summary>
    Private Sub FormProprietàTipoPriorità350_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Globalizza, colori di sfondo e ordinamento TabIndex
        Dim IndiceTab As Integer

        ' Traduzioni
        GlobalizzaControlli()

        ' Colori di Sfondo
        Me.LabelDescrizionePriorità.BackColor = Color.Transparent
        Me.LabelMinutiResponse.BackColor = Color.Transparent
        Me.LabelMinutiStartProcessing.BackColor = Color.Transparent
        Me.LabelMinutiFix.BackColor = Color.Transparent

        ' Ordinamento TabIndex
        IndiceTab = 0
        ' Gives a fixed tab sequence 0 through 6: description, the three minute fields, then Help,
        ' OK and Annulla.
        Me.TextBoxDescrizionePriorità.TabIndex = IndiceTab
        IndiceTab += 1
        Me.NumericUpDownMinutiResponse.TabIndex = IndiceTab
        IndiceTab += 1
        Me.NumericUpDownMinutiStartProcessing.TabIndex = IndiceTab
        IndiceTab += 1
        Me.NumericUpDownMinutiFix.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ButtonHelp.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ButtonOK.TabIndex = IndiceTab
        IndiceTab += 1
        Me.ButtonAnnulla.TabIndex = IndiceTab

    End Sub

    Private Sub FormProprietàTipoPriorità_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Shown fires after Load and the first paint, so focus reliably lands on the description
        ' field.
        Me.TextBoxDescrizionePriorità.Focus()

    End Sub

    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_tipo_priorità
        Me.LabelDescrizionePriorità.Text = My.Resources.Descrizione_priorità
        Me.LabelMinutiResponse.Text = My.Resources.Minuti_per_l_assegnazione
        Me.LabelMinutiStartProcessing.Text = My.Resources.Minuti_per_l_inizio_della_lavorazione
        Me.LabelMinutiFix.Text = My.Resources.Minuti_per_la_chiusura
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

#End Region

#Region "Routine di Gestione Eventi"
    Private Sub ButtonAnnulla_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    Private Sub ButtonOK_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOK.Click

        ' Scrivi i dati
        LogiXSP_internal.SPPrioritàCreaOModifica(NomeServer_internal, NomeDataBase_internal, _
                                        False, _
                                        SIDOrganizzazione_internal, SIDFornitore_internal, SIDContratto_internal, SIDPriorità_internal, _
                                        Trim(TextBoxDescrizionePriorità.Text), False, _
                                        Me.NumericUpDownMinutiResponse.Value, _
                                        Me.NumericUpDownMinutiStartProcessing.Value, _
                                        Me.NumericUpDownMinutiFix.Value)

        ' Gestione errore
        If LogiXSP_internal.ErroreProcedura = False Then
            ' The return value and the cleared flag must be set before Close, so that FormClosing
            ' does not prompt and ShowDialogConDati returns True.
            ValoreRitorno_internal = True
            SwValoriModificati_internal = False
            ' The same trimmed text that was sent to the procedure is handed back to the caller.
            DescrizionePriorità_internal = Trim(TextBoxDescrizionePriorità.Text)
            Me.Close()
        Else
            ' On error the form stays open with the user's values intact, so the save can be
            ' retried.
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    Private Sub ButtonHelp_Click(sender As System.Object, e As System.EventArgs) Handles ButtonHelp.Click
        Dim HelpIds As New Help35
        Dim MC As New LanleRix.ModuliComuni.ModuliComuni(30)

        ' Opens the help topic for contract priority types from the file that Help35 supplies.
        MC.ShowHelp(Me, HelpIds.HelpFile, HelpNavigator.Topic, HelpIds.TPFornitoriSupportoContrattiTipiPriorità)
    End Sub
#End Region

#Region "Accesso a database"
    ''' <summary>
    ''' Returns False if opening the connection or running the query fails; ShowDialogConDati then
    ''' skips ShowDialog, and the error message has already been shown.
    ''' </summary>
    Public Function CaricaDati() As Boolean
        Dim SQLConnessione As SqlConnection
        Dim SQLComando As SqlCommand
        Dim SQLReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MsgErrore As String = ""
        Dim StringaSQL As String = ""
        Dim curColumn As Integer

        ' Apri la connessione
        SQLConnessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' An open failure is recorded rather than thrown, so the query branch is skipped and only
        ' the message box is shown.
        Try
            SQLConnessione.Open()
        Catch ex As Exception
            SwErrore = True
            MsgErrore = ex.Message
        End Try

        ' Legge i dati in SQL
        If Not SwErrore Then
            ' Comando
            StringaSQL = "Select DescrizionePriorità, MinutiResponse, MinutiStartProcessing, MinutiFix"
            ' The four parameters must all match, so at most the first matching row is read; extra
            ' rows are ignored.
            StringaSQL = StringaSQL & " from ContrattiTipiPriorità"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDFornitore = @SIDFornitore"
            StringaSQL = StringaSQL & "   and SIDContratto = @SIDContratto"
            StringaSQL = StringaSQL & "   and SIDPriorità = @SIDPriorità"

            ' The values are bound as parameters, not concatenated into the SQL text.
            SQLComando = New SqlCommand(StringaSQL, SQLConnessione)
            SQLComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            SQLComando.Parameters.AddWithValue("@SIDFornitore", SIDFornitore_internal)
            SQLComando.Parameters.AddWithValue("@SIDContratto", SIDContratto_internal)
            SQLComando.Parameters.AddWithValue("@SIDPriorità", SIDPriorità_internal)
            Try
                SQLReader = SQLComando.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MsgErrore = ex.Message
            End Try

            ' Legge i dati ottenuti
            If Not SwErrore Then
                ' If no row matches, HasRows is False and the controls keep their designer values,
                ' yet CaricaDati still returns True and the form is shown.
                With SQLReader
                    If .HasRows Then
                        ' Carica i dati
                        .Read()
                        ' curColumn follows the column order of the SELECT: 0 for the description,
                        ' then 1, 2 and 3 for the minute values. Reordering the SELECT requires
                        ' changing these reads to match.
                        curColumn = 0
                        Me.TextBoxDescrizionePriorità.Text = .GetString(curColumn).Trim : curColumn += 1
                        ' GetInt16 requires smallint columns; a NULL or out-of-range value throws
                        ' here, since nothing around these reads catches exceptions.
                        Me.NumericUpDownMinutiResponse.Value = .GetInt16(curColumn) : curColumn += 1
                        Me.NumericUpDownMinutiStartProcessing.Value = .GetInt16(curColumn) : curColumn += 1
                        Me.NumericUpDownMinutiFix.Value = .GetInt16(curColumn)
                    End If

                    ' Chiude il reader
                    .Close()
                End With
            Else
                ' Mostra l'errore e chiudi
                MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                ' Chiudi la form
                Me.Close()
            End If

            ' Chiude la connessione
            SQLConnessione.Close()
        Else
            ' Mostra l'errore
            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Ritorna un valore di successo o errore
        Return Not SwErrore
    End Function
#End Region

#Region "Routine di Gestione della modifica"
    ''' <summary>
    ''' Any text change, typed or assigned by code, marks the form as modified for the FormClosing
    ''' prompt.
    ''' </summary>
    Private Sub TextBoxDescrizionePriorità_TextChanged(sender As System.Object, _
                                                e As System.EventArgs) Handles TextBoxDescrizionePriorità.TextChanged
        SwValoriModificati_internal = True
    End Sub

    ''' <summary>
    ''' Like the other ValueChanged handlers, this also fires when CaricaDati or the default branch
    ''' assigns the value.
    ''' </summary>
    Private Sub NumericUpDownMinutiResponse_ValueChanged(sender As System.Object, _
                                                         e As System.EventArgs) Handles NumericUpDownMinutiResponse.ValueChanged
        SwValoriModificati_internal = True
    End Sub

    Private Sub NumericUpDownMinutiStartProcessing_ValueChanged(sender As System.Object, _
                                                                e As System.EventArgs) Handles NumericUpDownMinutiStartProcessing.ValueChanged
        SwValoriModificati_internal = True
    End Sub

    Private Sub NumericUpDownMinutiFix_ValueChanged(sender As System.Object, _
                                                    e As System.EventArgs) Handles NumericUpDownMinutiFix.ValueChanged
        SwValoriModificati_internal = True
    End Sub

#End Region


End Class
