' Keeps the control's dependent selections in step with the database. A priority choice loads the
' response and fix minutes for the current contract. A coverage choice redraws the chart. A
' cost-centre or sub-centre choice refills the next level, and a hardware-type choice refills the
' producers. Every SelectedIndexChanged handler here does nothing while FinestraInCaricamento is
' True, stores the selected item's Tag in a shared SID field and ends by calling ModificaValori.
' When a lookup fails, the cost-centre and hardware paths put back the values captured as initial,
' show an access-denied item and disable the affected combos, while the priority path falls back
' to a denied priority with zero minutes.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni.ModuloFunzioni

Partial Public Class ControlloOggettoHardware300
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds the label from the type, producer and model texts, each trimmed and joined by single
    ''' spaces, followed by the quoted description and the NetBIOS name in parentheses. Any part
    ''' that is empty or unselected is skipped without leaving a doubled or leading space. Example:
    ''' type PC, producer Maker, model X1, description Server A and NetBIOS SRV01 give PC Maker X1
    ''' "Server A" (SRV01).
    ''' </summary>
    Public Function CalcolaStringaHardwareEstesa() As String
        Dim stringa_hardware_estesa As String = ""
        Dim stringa_hardware As String = ""

        If DescrizioneHardware <> "" Then
            stringa_hardware = """" & DescrizioneHardware & """"
        End If
        ' The space before the parenthesis is added only after a description. With NetBIOS SRV01
        ' and no description, this part is just (SRV01).
        If NomeNetBIOS <> "" Then
            If DescrizioneHardware <> "" Then
                stringa_hardware = stringa_hardware & " (" & NomeNetBIOS & ")"
            Else
                stringa_hardware = stringa_hardware & "(" & NomeNetBIOS & ")"
            End If
        End If

        If ImageComboTipiHardware.SelectedItem IsNot Nothing Then
            stringa_hardware_estesa = Trim(ImageComboTipiHardware.SelectedItem.Text)
        End If

        If ImageComboProduttoriHardware.SelectedItem IsNot Nothing Then
            ' The separator is added only once some text has accumulated. With no type selected,
            ' the result starts directly with the producer text.
            If Trim(stringa_hardware_estesa) = "" Then
                stringa_hardware_estesa = Trim(ImageComboProduttoriHardware.SelectedItem.Text)
            Else
                stringa_hardware_estesa = stringa_hardware_estesa & " " & Trim(ImageComboProduttoriHardware.SelectedItem.Text)
            End If
        End If

        If ImageComboModelliHardware.SelectedItem IsNot Nothing Then
            If Trim(stringa_hardware_estesa) = "" Then
                stringa_hardware_estesa = Trim(ImageComboModelliHardware.SelectedItem.Text)
            Else
                stringa_hardware_estesa = stringa_hardware_estesa & " " & Trim(ImageComboModelliHardware.SelectedItem.Text)
            End If
        End If

        ' With no combo text, the result is only the description part, which may be empty.
        ' Otherwise that part is appended after a space, and it is skipped when empty so that no
        ' trailing blank remains.
        If Trim(stringa_hardware_estesa) = "" Then
            stringa_hardware_estesa = stringa_hardware
        ElseIf stringa_hardware <> "" Then
            stringa_hardware_estesa = stringa_hardware_estesa & " " & stringa_hardware
        End If

        CalcolaStringaHardwareEstesa = stringa_hardware_estesa
    End Function

    Private Sub ImageComboTipiPriorità_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.Load
    End Sub

    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged
        ' While the flag is True, the selection is being set by code, so the lookup and
        ' ModificaValori are skipped. The contract and priority combos must both have a selected
        ' item, because their Tags are read without a check.
        If FinestraInCaricamento = False Then
            SIDContratto = ImageComboContratti.SelectedItem.Tag
            SIDPriorità = ImageComboTipiPriorità.SelectedItem.Tag

            Dim DBConnectionLettura As SqlClient.SqlConnection
            Dim DBCommand As SqlClient.SqlCommand
            Dim DataReaderVisualizzazione As SqlClient.SqlDataReader
            Dim ErroreSQL As Boolean
            Dim DBException As Exception

            ' A new connection is opened for each change. If Open fails, the same handling as a
            ' failed query is applied, and ModificaValori still runs.
            DBConnectionLettura = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                DBConnectionLettura.Open()
            Catch Err As Exception
                ErroreSQL = True
                Dim MessaggioErrore As String = Err.Message
            End Try
            If ErroreSQL = False Then

                ' Reads the times agreed for this organization, contract and priority. The values
                ' are passed as parameters, not concatenated into the SQL text.
                StringaSQL = "Select MinutiResponse, MinutiFix"
                StringaSQL &= " from ContrattiTipiPriorità"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDContratto = @SIDContratto"
                StringaSQL &= "   and SIDPriorità = @SIDPriorita"

                DBCommand = New SqlClient.SqlCommand(StringaSQL, DBConnectionLettura)
                DBCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                DBCommand.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                DBCommand.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)
                Try
                    DataReaderVisualizzazione = DBCommand.ExecuteReader()
                Catch Err As Exception
                    ErroreSQL = True
                    Dim MessaggioErrore As String = Err.Message
                End Try
                If ErroreSQL = False Then
                    With DataReaderVisualizzazione
                        ' Only the first row is used, and GetInt16 needs both columns to be 16-bit
                        ' integers. When the combination is missing, 0 and 0 are shown instead of
                        ' the previous priority's times.
                        If .HasRows = True Then
                            .Read()
                            MinutiResponse = .GetInt16(0)
                            MinutiFix = .GetInt16(1)
                        Else
                            MinutiResponse = 0
                            MinutiFix = 0
                        End If
                        .Close()
                    End With
                Else
                    ' ImpostaPrioritàNegata also zeroes both times, so the labels show 0 in both
                    ' failure branches.
                    ImpostaPrioritàNegata()
                End If

                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix

                DBConnectionLettura.Close()
            Else
                ImpostaPrioritàNegata()
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix
            End If

            ' Reached after a success, an empty result and either failure alike.
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Adds the forbidden-priority item after a failed priority lookup or connection.
    ''' </summary>
    Private Sub ImpostaPrioritàNegata()
        ' The denied item is appended without clearing the existing entries. Its text is
        ' GUID_NULLO as a string, and that value also becomes the stored priority. Disabling the
        ' combo stops the user from picking another priority and running the lookup again.
        Dim Immagine As New ImageControlItem
        Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
        SIDPriorità = GUID_NULLO
        Immagine.Text = SIDPriorità.ToString
        Immagine.Tag = SIDPriorità
        ImageComboTipiPriorità.AddItem(Immagine)
        ImageComboTipiPriorità.Enabled = False

        MinutiResponse = 0
        MinutiFix = 0
    End Sub

    Private Sub ImageComboTipiCopertura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.Load
    End Sub

    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            ' Uses the SIDContratto field as last stored, not a fresh read of the contract combo.
            ' The chart therefore follows the organization, contract and coverage currently held
            ' by the control.
            SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag
            DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboCentriCosto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboCentriCosto.Load
    End Sub

    Private Sub ImageComboCentriCosto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboCentriCosto.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            ' Both lower levels are emptied and re-enabled first, so no entries from the previous
            ' centre survive. The empty-result and failure paths below disable them again.
            SIDCentroCosto = ImageComboCentriCosto.SelectedItem.Tag

            ImageComboCentriSubCosto.Clear()
            ImageComboCentriSubSubCosto.Clear()

            ImageComboCentriSubCosto.Enabled = True
            ImageComboCentriSubSubCosto.Enabled = True

            Dim DBConnectionLettura As SqlClient.SqlConnection
            Dim DBCommand As SqlClient.SqlCommand
            Dim DataReaderVisualizzazione As SqlClient.SqlDataReader
            Dim ErroreSQL As Boolean
            Dim DBException As Exception

            DBConnectionLettura = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                DBConnectionLettura.Open()
            Catch Err As Exception
                ErroreSQL = True
                Dim MessaggioErrore As String = Err.Message
            End Try
            If ErroreSQL = False Then

                ' Lists the second-level centres of the chosen centre for this organization, in
                ' description order.
                StringaSQL = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
                StringaSQL &= " from CentriSubCosto"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDCentroCosto = @SIDCentroCosto"
                StringaSQL &= " order by DescrizioneCentroSubCosto"

                DBCommand = New SqlClient.SqlCommand(StringaSQL, DBConnectionLettura)
                DBCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                DBCommand.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)
                Try
                    DataReaderVisualizzazione = DBCommand.ExecuteReader()
                Catch Err As Exception
                    ErroreSQL = True
                    Dim MessaggioErrore As String = Err.Message
                End Try
                If ErroreSQL = False Then
                    With DataReaderVisualizzazione
                        If .HasRows = True Then
                            Do While .Read = True
                                ' This Guid is local to the loop body, so it hides the
                                ' SIDCentroSubCosto field only inside the loop. The assignment
                                ' after the loop writes the field.
                                Dim SIDCentroSubCosto As Guid = .GetGuid(0)
                                DescrizioneCentroSubCosto = Trim(.GetString(1))
                                Dim Immagine As New ImageControlItem
                                Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO))
                                ' The GUID_SISTEMA row stands for the undefined second level. It
                                ' is shown with the localized resource text instead of its stored
                                ' description and keeps GUID_SISTEMA as its Tag.
                                If SIDCentroSubCosto = GUID_SISTEMA Then
                                    Immagine.Text = My.Resources.Centro_di_costo_secondo_livello_non_definito
                                    Immagine.Tag = GUID_SISTEMA
                                Else
                                    Immagine.Text = DescrizioneCentroSubCosto
                                    Immagine.Tag = SIDCentroSubCosto
                                End If
                                ImageComboCentriSubCosto.AddItem(Immagine)
                                ' Setting the index on every pass leaves item 0 selected when the
                                ' loop ends, which is the first description in sort order.
                                ImageComboCentriSubCosto.SelectedIndex = 0
                            Loop
                            ' The field now holds the first listed sub-centre. This handler runs
                            ' no query for the third level.
                            SIDCentroSubCosto = ImageComboCentriSubCosto.SelectedItem.Tag
                        Else
                            ' With no sub-centres, both lower combos are disabled and their SIDs
                            ' become GUID_NULLO, so the stored values no longer point into the
                            ' previous centre.
                            ImageComboCentriSubCosto.Enabled = False
                            ImageComboCentriSubSubCosto.Enabled = False
                            SIDCentroSubCosto = GUID_NULLO
                            SIDCentroSubSubCosto = GUID_NULLO
                        End If
                        .Close()
                    End With
                Else

                    ' The sub-centre combo was cleared above, so the denied item added by the
                    ' restore becomes its only entry.
                    RipristinaCentroCostoIniziale()
                End If

                DBConnectionLettura.Close()
            Else
                RipristinaCentroCostoIniziale()
            End If

            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Restores and locks the loaded cost centre after a failed sub-centre lookup or connection.
    ''' </summary>
    Private Sub RipristinaCentroCostoIniziale()
        ' All three cost-centre levels
        ' are restored to the values captured as initial, instead of staying on the
        ' choice that could not be listed.
        SIDCentroCosto = SIDCentroCostoIniziale
        SIDCentroSubCosto = SIDCentroSubCostoIniziale
        SIDCentroSubSubCosto = SIDCentroSubSubCostoIniziale
        ' While this flag is True every SelectedIndexChanged handler in this control
        ' returns at once. Setting it here keeps the programmatic reselection below
        ' from re-entering this handler and running the query again. It is reset to
        ' False once the denied sub-centre item is selected.
        FinestraInCaricamento = True
        ' Selects the entry whose Tag text equals the restored centre. With no match the current
        ' selection stays, and with repeated Tags the last match wins.
        For Indice7 As Integer = 0 To ImageComboCentriCosto.Items.Count - 1
            If ImageComboCentriCosto.Items(Indice7).Tag.ToString = SIDCentroCosto.ToString Then
                ImageComboCentriCosto.SelectedIndex = Indice7
            End If
        Next

        ' The denied item carries the restored sub-centre SID as its Tag, so a later read of the
        ' combo still yields the initial value.
        Dim Immagine As New ImageControlItem
        Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
        Immagine.Text = My.Resources.ACCESSO_NEGATO
        Immagine.Tag = SIDCentroSubCosto
        ImageComboCentriSubCosto.AddItem(Immagine)
        ImageComboCentriSubCosto.SelectedIndex = 0
        FinestraInCaricamento = False

        ' The combos are disabled after the flag is reset, so the user cannot alter the restored
        ' choice through them.
        ImageComboCentriCosto.Enabled = False
        ImageComboCentriSubCosto.Enabled = False
    End Sub

    Private Sub ImageComboCentriSubCosto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboCentriSubCosto.Load
    End Sub

    Private Sub ImageComboCentriSubCosto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboCentriSubCosto.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            ' Both parent levels are reread from the combos, because the query below filters on
            ' the centre as well as the sub-centre.
            SIDCentroCosto = ImageComboCentriCosto.SelectedItem.Tag
            SIDCentroSubCosto = ImageComboCentriSubCosto.SelectedItem.Tag

            ImageComboCentriSubSubCosto.Clear()

            ImageComboCentriSubSubCosto.Enabled = True

            Dim DBConnectionLettura As SqlClient.SqlConnection
            Dim DBCommand As SqlClient.SqlCommand
            Dim DataReaderVisualizzazione As SqlClient.SqlDataReader
            Dim ErroreSQL As Boolean
            Dim DBException As Exception

            DBConnectionLettura = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                DBConnectionLettura.Open()
            Catch Err As Exception
                ErroreSQL = True
                Dim MessaggioErrore As String = Err.Message
            End Try
            If ErroreSQL = False Then

                ' Lists the third-level centres under the chosen centre and sub-centre, sorted by
                ' description.
                StringaSQL = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
                StringaSQL &= " from CentriSubSubCosto"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDCentroCosto = @SIDCentroCosto"
                StringaSQL &= "   and SIDCentroSubCosto = @SIDCentroSubCosto"
                StringaSQL &= " order by DescrizioneCentroSubSubCosto"

                DBCommand = New SqlClient.SqlCommand(StringaSQL, DBConnectionLettura)
                DBCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                DBCommand.Parameters.AddWithValue("@SIDCentroCosto", SIDCentroCosto)
                DBCommand.Parameters.AddWithValue("@SIDCentroSubCosto", SIDCentroSubCosto)
                Try
                    DataReaderVisualizzazione = DBCommand.ExecuteReader()
                Catch Err As Exception
                    ErroreSQL = True
                    Dim MessaggioErrore As String = Err.Message
                End Try
                If ErroreSQL = False Then
                    With DataReaderVisualizzazione
                        If .HasRows = True Then
                            Do While .Read = True
                                ' As in the second-level loop, this local hides the field only
                                ' inside the loop. The assignment after the loop stores the first
                                ' entry.
                                Dim SIDCentroSubSubCosto As Guid = .GetGuid(0)
                                DescrizioneCentroSubSubCosto = Trim(.GetString(1))
                                Dim Immagine As New ImageControlItem
                                Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO))
                                ' GUID_SISTEMA marks the undefined third level and gets the
                                ' localized placeholder text.
                                If SIDCentroSubSubCosto = GUID_SISTEMA Then
                                    Immagine.Text = My.Resources.Centro_di_costo_terzo_livello_non_definito
                                    Immagine.Tag = GUID_SISTEMA
                                Else
                                    Immagine.Text = DescrizioneCentroSubSubCosto
                                    Immagine.Tag = SIDCentroSubSubCosto
                                End If
                                ImageComboCentriSubSubCosto.AddItem(Immagine)
                                ImageComboCentriSubSubCosto.SelectedIndex = 0
                            Loop
                            SIDCentroSubSubCosto = ImageComboCentriSubSubCosto.SelectedItem.Tag
                        Else
                            ' With no third-level centres, the combo is disabled and the stored
                            ' value becomes GUID_NULLO.
                            ImageComboCentriSubSubCosto.Enabled = False
                            SIDCentroSubSubCosto = GUID_NULLO
                        End If
                        .Close()
                    End With
                Else

                    ' When the query fails, the same restore as RipristinaCentroCostoIniziale is
                    ' done inline. This handler did not clear the sub-centre combo, and it must
                    ' also put a denied entry in the third-level combo.
                    SIDCentroCosto = SIDCentroCostoIniziale
                    SIDCentroSubCosto = SIDCentroSubCostoIniziale
                    SIDCentroSubSubCosto = SIDCentroSubSubCostoIniziale
                    FinestraInCaricamento = True
                    For Indice7 As Integer = 0 To ImageComboCentriCosto.Items.Count - 1
                        If ImageComboCentriCosto.Items(Indice7).Tag.ToString = SIDCentroCosto.ToString Then
                            ImageComboCentriCosto.SelectedIndex = Indice7
                        End If
                    Next
                    ' Cleared here so that the denied item is the only sub-centre entry, as the
                    ' first-level path leaves it after a failure.
                    ImageComboCentriSubCosto.Clear()
                    Dim Immagine As New ImageControlItem
                    Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                    Immagine.Text = My.Resources.ACCESSO_NEGATO
                    Immagine.Tag = SIDCentroSubCosto
                    ImageComboCentriSubCosto.AddItem(Immagine)
                    ImageComboCentriSubCosto.SelectedIndex = 0

                    ' The third-level denied item carries the restored SIDCentroSubSubCosto, and
                    ' all three levels are then locked.
                    Immagine = New ImageControlItem
                    Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO))
                    Immagine.Text = My.Resources.ACCESSO_NEGATO
                    Immagine.Tag = SIDCentroSubSubCosto
                    ImageComboCentriSubSubCosto.AddItem(Immagine)
                    ImageComboCentriSubSubCosto.SelectedIndex = 0

                    ' Reset before the combos are disabled, as in the restore helper, so that
                    ' later user selections are handled normally.
                    FinestraInCaricamento = False

                    ImageComboCentriCosto.Enabled = False
                    ImageComboCentriSubCosto.Enabled = False
                    ImageComboCentriSubSubCosto.Enabled = False
                End If

                DBConnectionLettura.Close()
            End If

            ' Runs in every path. When Open fails, the handler arrives here directly, using the
            ' SIDs read at its start and leaving the third-level combo cleared and enabled.
            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboCentriSubSubCosto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboCentriSubSubCosto.Load
    End Sub

    Private Sub ImageComboCentriSubSubCosto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboCentriSubSubCosto.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            ' This is the last level of the cascade: no query runs, and only the stored value
            ' changes before ModificaValori is called.
            SIDCentroSubSubCosto = ImageComboCentriSubSubCosto.SelectedItem.Tag

            ModificaValori()
        End If
    End Sub

    Private Sub ImageComboTipiHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiHardware.Load
    End Sub

    Private Sub ImageComboTipiHardware_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiHardware.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            ' The producer and model lists are emptied. Only the producer combo is re-enabled,
            ' because this handler does not refill the model list.
            SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag

            ImageComboProduttoriHardware.Clear()
            ImageComboModelliHardware.Clear()

            ImageComboProduttoriHardware.Enabled = True

            Dim DBConnectionLettura As SqlClient.SqlConnection
            Dim DBCommand As SqlClient.SqlCommand
            Dim DataReaderVisualizzazione As SqlClient.SqlDataReader
            Dim ErroreSQL As Boolean
            Dim DBException As Exception

            DBConnectionLettura = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                DBConnectionLettura.Open()
            Catch Err As Exception
                ErroreSQL = True
                Dim MessaggioErrore As String = Err.Message
            End Try
            If ErroreSQL = False Then

                '*******************************
                'VETTORE CON PRODUTTORI
                '*******************************
                StringaSQL = "Select SIDProduttoreHardware, DescrizioneProduttore"
                ' Producers are filtered by organization and the selected hardware type, then
                ' sorted by description.
                StringaSQL &= " from ProduttoriHardware"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDTipoHardware = @SIDTipoHardware"
                StringaSQL &= " order by DescrizioneProduttore"

                DBCommand = New SqlClient.SqlCommand(StringaSQL, DBConnectionLettura)
                DBCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                DBCommand.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
                Try
                    DataReaderVisualizzazione = DBCommand.ExecuteReader()
                Catch Err As Exception
                    ErroreSQL = True
                    Dim MessaggioErrore As String = Err.Message
                End Try
                If ErroreSQL = False Then
                    With DataReaderVisualizzazione
                        If .HasRows = True Then
                            Do While .Read = True
                                Dim SIDProduttoreHardware As Guid = .GetGuid(0)
                                DescrizioneProduttore = Trim(.GetString(1))
                                Dim Immagine As New ImageControlItem
                                ' Each producer item reuses the icon of the selected hardware
                                ' type, so the type combo must keep its selection while the list
                                ' is built.
                                Immagine.Image = ImageComboTipiHardware.SelectedItem.Image
                                If SIDProduttoreHardware = GUID_SISTEMA Then
                                    Immagine.Text = My.Resources.Produttore_non_definito
                                    Immagine.Tag = GUID_SISTEMA
                                Else
                                    Immagine.Text = DescrizioneProduttore
                                    Immagine.Tag = SIDProduttoreHardware
                                End If
                                ImageComboProduttoriHardware.AddItem(Immagine)
                                ImageComboProduttoriHardware.SelectedIndex = 0
                            Loop
                            ' After the loop, the field holds the first producer in sort order,
                            ' because the loop's Guid is scoped to the loop body.
                            SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag
                        Else
                            ' An empty producer list disables both lower combos and sets both of
                            ' their SIDs to GUID_NULLO.
                            ImageComboProduttoriHardware.Enabled = False
                            ImageComboModelliHardware.Enabled = False
                            SIDProduttoreHardware = GUID_NULLO
                            SIDModelloHardware = GUID_NULLO
                        End If
                        .Close()
                    End With
                Else
                    ' The producer and model combos were cleared above, so the denied producer
                    ' added by the restore becomes the only entry.
                    RipristinaTipoHardwareIniziale()
                End If

                DBConnectionLettura.Close()
            Else
                RipristinaTipoHardwareIniziale()
            End If

            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Restores and locks the loaded hardware type after a failed producer lookup or connection.
    ''' </summary>
    Private Sub RipristinaTipoHardwareIniziale()
        ' Type, producer and model return to the values captured as initial, in the same way as
        ' RipristinaCentroCostoIniziale.
        SIDTipoHardware = SIDTipoHardwareIniziale
        SIDProduttoreHardware = SIDProduttoreHardwareIniziale
        SIDModelloHardware = SIDModelloHardwareIniziale

        ' Raised so that reselecting the type and adding the denied producer in code do not
        ' re-enter the handlers and repeat the lookup.
        FinestraInCaricamento = True
        ' The type whose Tag text matches the restored SID is selected. With no match, the current
        ' selection stays.
        For Indice7 As Integer = 0 To ImageComboTipiHardware.Items.Count - 1
            If ImageComboTipiHardware.Items(Indice7).Tag.ToString = SIDTipoHardware.ToString Then
                ImageComboTipiHardware.SelectedIndex = Indice7
            End If
        Next

        ' The denied producer shows the unknown-denied icon and keeps the restored producer SID as
        ' its Tag. The model combo is not refilled.
        Dim Immagine As New ImageControlItem
        Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
        Immagine.Text = My.Resources.ACCESSO_NEGATO
        Immagine.Tag = SIDProduttoreHardware
        ImageComboProduttoriHardware.AddItem(Immagine)
        ImageComboProduttoriHardware.SelectedIndex = 0
        FinestraInCaricamento = False

        ' The type and producer combos are locked after the flag is reset, so the restored choice
        ' cannot be changed through them.
        ImageComboTipiHardware.Enabled = False
        ImageComboProduttoriHardware.Enabled = False
    End Sub

    Private Sub ImageComboProduttoriHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboProduttoriHardware.Load
    End Sub

End Class
