' Handles the hardware control's detected-identity, accessory and date fields. The copy buttons
' write the detected serial number or UUID over the entered one, asking first when the two differ.
' Two buttons open modal dialogs, one for the detected maker and model and one for the
' accessories. HaAccessori counts the accessory rows for one model. Each date handler stores the
' picked value in the control and calls ModificaValori only when FinestraInCaricamento is false,
' so values set while loading are not reported as edits; the warranty date also refreshes the
' warranty label.
Imports LanleRix.StoredProcedures.Tabelle
Imports LanleRix.ModuliComuni

Partial Public Class ControlloOggettoHardware300
    Inherits System.Windows.Forms.UserControl

    ' Variabili private locali


    ' Le variabili proprieta

    ' Altri

    Public Delegate Sub ValoriModificatiEventHandler()

#Region "Gestione delle origini dati"

    ''' <summary>
    ''' The prompt appears only when the entered serial is non-blank and differs from the detected
    ''' one, ignoring case and outer spaces, so " abc" against "ABC" is copied without asking; a
    ''' blank field is filled silently because result stays Yes.
    ''' </summary>
    Private Sub ButtonCopiaSerialNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopiaSerialNumber.Click

        Dim result As DialogResult = DialogResult.Yes

        If Trim(Me.TextBoxSerialNumber.Text) <> "" And Trim(UCase(Me.TextBoxSerialNumber.Text)) <> Trim(UCase(Me.TextBoxSerialNumberRilevato.Text)) Then
            result = MsgBox(My.Resources.Resources.Confermi_la_sovrascrittura_del_valore & " """ & Trim(Me.TextBoxSerialNumber.Text) & """ " & My.Resources.Resources.con_il_valore & " """ & Trim(Me.TextBoxSerialNumberRilevato.Text) & """?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
        End If

        If result = DialogResult.Yes Then
            Me.TextBoxSerialNumber.Text = Me.TextBoxSerialNumberRilevato.Text
            ' The change goes through ModificaValori, as in the date handlers below.
            Me.ModificaValori()

            ' Once the values match, the button is disabled and the field's background goes back
            ' to the system window colour, replacing any other colour set on it.
            Me.ButtonCopiaSerialNumber.Enabled = False
            Me.TextBoxSerialNumber.BackColor = SystemColors.Window
        End If

    End Sub

    ''' <summary>
    ''' Same flow as the serial number copy, applied to the UUID fields.
    ''' </summary>
    Private Sub ButtonCopiaUUID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopiaUUID.Click

        Dim result As DialogResult = DialogResult.Yes

        If Trim(Me.TextBoxUUID.Text) <> "" And Trim(UCase(Me.TextBoxUUID.Text)) <> Trim(UCase(Me.TextBoxUUIDRilevato.Text)) Then
            result = MsgBox(My.Resources.Resources.Confermi_la_sovrascrittura_del_valore & " """ & Trim(Me.TextBoxUUID.Text) & """ " & My.Resources.Resources.con_il_valore & " """ & Trim(Me.TextBoxUUIDRilevato.Text) & """?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
        End If

        If result = DialogResult.Yes Then
            Me.TextBoxUUID.Text = Me.TextBoxUUIDRilevato.Text
            Me.ModificaValori()

            Me.ButtonCopiaUUID.Enabled = False
            Me.TextBoxUUID.BackColor = SystemColors.Window
        End If

    End Sub

    Private Sub ButtonDatiRilevati_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDatiRilevati.Click
        Dim DialogoDatiRilevati As FormModificaHardware300DatiRilevati
        DialogoDatiRilevati = New FormModificaHardware300DatiRilevati
        ' Only the detected maker and model descriptions are passed; nothing is read back after
        ' the dialog closes.
        DialogoDatiRilevati.ShowDialogConDati(Me.DescrizioneProduttoreRilevata, Me.DescrizioneModelloRilevata)
    End Sub

    Private Sub ButtonAccessori_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAccessori.Click
        Dim FormGestioneAccessori As FormModificaHardware300Accessori
        FormGestioneAccessori = New FormModificaHardware300Accessori
        ' The dialog gets the control's connection settings and the four identifiers that select
        ' one hardware model within an organization.
        FormGestioneAccessori.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware)
    End Sub

    ''' <summary>
    ''' Declared without a return type, so the Boolean comes back as Object. The result is True only
    ''' if at least one ModelliHardwareAccessori row matches all four identifiers. It is False on a
    ''' zero count, or when opening or querying fails, in which case the error message is shown
    ''' first.
    ''' </summary>
    Public Function HaAccessori(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal Organizzazione As Guid, ByVal TipoHardware As Guid, ByVal ProduttoreHardware As Guid, ByVal ModelloHardware As Guid)
        Dim result As Boolean = False
        Dim MySP As LanleRix.StoredProcedures.SP
        MySP = New LanleRix.StoredProcedures.SP(ConnTimeOut)
        Dim Connessione As SqlClient.SqlConnection
        ' The connection string is built from the server and database names passed in.
        Connessione = New SqlClient.SqlConnection(MySP.StringaConnessione(Server, DataBase))
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        ' Errore starts False and is set by either Try block, so a failed open skips the query and
        ' a failed query skips the read.
        Dim Errore As Boolean
        Dim MsgErrore As String = Nothing

        Try
            Connessione.Open()
        Catch eccez As Exception
            Errore = True
            MsgErrore = eccez.Message
        End Try
        If Not (Errore) Then

            Dim SQLQuery As String

            SQLQuery = "Select count(*)"
            SQLQuery &= " from ModelliHardwareAccessori"
            SQLQuery &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLQuery &= "   and SIDTipoHardware = @SIDTipoHardware"
            SQLQuery &= "   and SIDProduttoreHardware = @SIDProduttoreHardware"
            SQLQuery &= "   and SIDModelloHardware = @SIDModelloHardware"

            Comando = New SqlClient.SqlCommand(SQLQuery, Connessione)
            ' The identifiers are bound as parameters instead of being concatenated into the SQL
            ' text.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoHardware", TipoHardware)
            Comando.Parameters.AddWithValue("@SIDProduttoreHardware", ProduttoreHardware)
            Comando.Parameters.AddWithValue("@SIDModelloHardware", ModelloHardware)
            Try
                Lettore = Comando.ExecuteReader
            Catch eccez As Exception
                Errore = True
                MsgErrore = eccez.Message
            End Try
            If Not (Errore) Then
                With Lettore
                    If .HasRows = True Then

                        .Read()
                        ' Column 0 holds the count, so a model with 3 accessory rows gives True
                        ' and one with none gives False.
                        If .GetInt32(0) > 0 Then
                            result = True
                        Else
                            result = False
                        End If
                    End If

                    .Close()
                End With
            Else
                MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End If
            ' The command is disposed on both the success and the query-error paths, and the
            ' connection is disposed after it.
            Comando.Dispose()
        Else
            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End If

        Connessione.Dispose()

        Return result

    End Function

    Private Sub CalendarioPersonalizzatoDataDecorrenzaGaranzia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataDecorrenzaGaranzia.Load

    End Sub

    Private Sub CalendarioPersonalizzatoDataDecorrenzaGaranzia_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataDecorrenzaGaranzia.ValueChanged

        If Not (Me.FinestraInCaricamento) Then

            ' Salvataggio dei valori temporaneo
            Me.DataDecorrenzaGaranzia = Me.CalendarioPersonalizzatoDataDecorrenzaGaranzia.Valore

            ' True enables the warning for a start date later than today, so the message can
            ' appear while the user is editing.
            Me.MostraScadenzaGaranzia(Me.DurataGaranziaMesi, Me.DataDecorrenzaGaranzia, True)

            Me.ModificaValori()

        End If

    End Sub

    ''' <summary>
    ''' DATA_DUMMY marks an unset date and always gives the "no warranty" text. Otherwise the expiry
    ''' is the start plus DurataMesi months. DateAdd clamps to the month's end, so a start on the
    ''' 31st plus one month falls on the last day of the next month.
    ''' </summary>
    Public Sub MostraScadenzaGaranzia(ByVal DurataMesi As Integer, ByVal DataDecorrenza As Date, ByVal SwMostraDataFutura As Boolean)

        If DataDecorrenza <> DATA_DUMMY Then
            If SwMostraDataFutura And DataDecorrenza > Date.Today Then
                MsgBox(My.Resources.Resources.La_data_inserita_come_inizio_garanzia_è_una_data_futura, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
            End If

            Dim DataScadenza As Date
            DataScadenza = DateAdd(DateInterval.Month, DurataMesi, DataDecorrenza)

            ' An expiry after today means the warranty is active and the label turns red. For
            ' example, 24 months counted from a start 13 months ago are still running.
            If DataScadenza > Date.Today Then
                Me.LabelGaranzia.Text = My.Resources.Resources.Hardware_in_garanzia_fino_a & " " & Format(DataScadenza, Me.FormatoDataOraLunga_internal)
                Me.LabelGaranzia.ForeColor = Color.Red
            Else
                ' Among past expiries, a positive duration reports the expiry date, while a
                ' duration of 0 or less is shown as no warranty at all.
                If DurataMesi > 0 Then
                    Me.LabelGaranzia.Text = My.Resources.Resources.Garanzia_scaduta_il & " " & Format(DataScadenza, Me.FormatoDataOraLunga_internal)
                Else
                    Me.LabelGaranzia.Text = My.Resources.Resources.Garanzia_non_presente
                End If
                Me.LabelGaranzia.ForeColor = Color.Black
            End If
        Else
            Me.LabelGaranzia.Text = My.Resources.Resources.Garanzia_non_presente
            Me.LabelGaranzia.ForeColor = Color.Black
        End If

    End Sub

    Private Sub CalendarioPersonalizzatoDataBIOS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataBIOS.Load

    End Sub

    Private Sub CalendarioPersonalizzatoDataBIOS_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataBIOS.ValueChanged

        If Not (Me.FinestraInCaricamento) Then

            ' Salvataggio dei valori temporaneo
            Me.DataBIOS = Me.CalendarioPersonalizzatoDataBIOS.Valore

            Me.ModificaValori()

        End If

    End Sub

    Private Sub CalendarioPersonalizzatoDataBolla_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataBolla.Load

    End Sub

    Private Sub CalendarioPersonalizzatoDataBolla_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataBolla.ValueChanged

        If Not (Me.FinestraInCaricamento) Then

            ' Salvataggio dei valori temporaneo
            Me.DataBolla = Me.CalendarioPersonalizzatoDataBolla.Valore

            Me.ModificaValori()

        End If

    End Sub

#End Region

End Class
