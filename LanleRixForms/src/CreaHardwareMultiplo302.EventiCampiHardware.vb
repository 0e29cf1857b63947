' Event handlers for a user control that gathers the data for creating one or more hardware
' records. Most handlers copy a control's value into a class-level field, trimming, uppercasing or
' parsing it on the way, and they act only while FinestraInCaricamento is False, so filling
' controls in code does not overwrite the fields. Two selection handlers query the database. The
' priority combo reads the expected response and fix minutes, and the hardware type combo refills
' the manufacturer combo. When a query fails, the affected combo is replaced by one placeholder
' item and disabled. The object-count up-down disables and clears the per-unit identifier fields
' whenever more than one object is to be created.
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures.StoredProcedures
Imports LanleRix.ImageControls
Imports System.Linq
Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Partial Public Class CreaHardwareMultiplo302
    Inherits UserControl

    ''' <summary>
    ''' Shows the expected response and fix minutes for the selected contract and priority. The
    ''' contract SID is read from its combo here, so the lookup always uses the current contract.
    ''' Both combos need a selected item when this runs, because their Tag is read directly.
    ''' </summary>
    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged

        Dim ConnessioneAlServer As SqlClient.SqlConnection
        Dim RecordsetDati As SqlClient.SqlDataReader
        Dim Comando As SqlClient.SqlCommand
        Dim ErroreConnessione As Boolean
        Dim ErroreComando As Boolean

        Dim NuovoElemento As ImageControlItem

        If FinestraInCaricamento = False Then

            SIDContratto = ImageComboContratti.SelectedItem.Tag
            SIDPriorità = ImageComboTipiPriorità.SelectedItem.Tag

            'Apro il database
            ConnessioneAlServer = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneAlServer.Open()
            Catch Ex As Exception
                ' A failed connection skips everything else; the error is shown and both times
                ' are shown as 0.
                ErroreConnessione = True
                Dim MiaStringa As String = Ex.Message
                MsgBox(MiaStringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                MinutiResponse = 0
                MinutiFix = 0
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix
            End Try
            ' Reached only when Open succeeded; the connection is closed at the end of this block.
            If ErroreConnessione = False Then

                'Leggo le tempistiche attese per contratto e priorità
                StringaSQL = "Select MinutiResponse, MinutiFix"
                StringaSQL += " from ContrattiTipiPriorità"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDContratto = '" & SIDContratto.ToString & "'"
                StringaSQL += "   and SIDPriorità = '" & SIDPriorità.ToString & "'"
                Comando = New SqlClient.SqlCommand(StringaSQL, ConnessioneAlServer)
                ' A failing command only sets ErroreComando; its message is kept in a local and
                ' not shown.
                Try
                    RecordsetDati = Comando.ExecuteReader
                Catch Ex As Exception
                    ErroreComando = True
                    Dim MiaStringa As String = Ex.Message
                End Try
                If ErroreComando = False Then
                    With RecordsetDati
                        ' Only the first row is read, and GetInt16 needs both columns to be 16-bit
                        ' integers. When no row matches, both times become 0, so an undefined
                        ' combination shows 0 and 0.
                        If .HasRows = True Then
                            .Read()
                            MinutiResponse = .GetInt16(0)
                            MinutiFix = .GetInt16(1)
                        Else
                            MinutiResponse = 0
                            MinutiFix = 0
                        End If
                        'Libero la memoria
                        .Close()
                    End With
                Else

                    ' When the command fails, the priority combo is reduced to one "forbidden
                    ' priority" item whose text and tag are GUID_NULLO, and SIDPriorità is set to
                    ' that value too.
                    NuovoElemento = New ImageControlItem
                    With NuovoElemento
                        .Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                        SIDPriorità = GUID_NULLO
                        .Text = SIDPriorità.ToString
                        .Tag = SIDPriorità
                    End With
                    ' The flag is raised around Clear, AddItem and SelectedIndex because setting
                    ' SelectedIndex raises this same handler again; with the flag True that nested
                    ' call does nothing. The flag must be lowered again afterwards, or every other
                    ' handler would keep ignoring input.
                    FinestraInCaricamento = True
                    ImageComboTipiPriorità.Clear()
                    ImageComboTipiPriorità.AddItem(NuovoElemento)
                    ImageComboTipiPriorità.SelectedIndex = 0
                    FinestraInCaricamento = False
                    ImageComboTipiPriorità.Enabled = False

                    MinutiResponse = 0
                    MinutiFix = 0

                End If

                ' Reached whether the query succeeded or failed, so the labels always show the
                ' values just set.
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix

                'Chiudo la connessione
                ConnessioneAlServer.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Redraws the chart for the chosen coverage using the stored SIDContratto, which the priority
    ''' handler last set, not the contract combo's current selection.
    ''' </summary>
    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag
            DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
        End If
    End Sub

    ''' <summary>
    ''' Val reads the leading number, so "300" shows the error and resets the text to 255. "12abc"
    ''' gives 12 and an empty box gives 0. Resetting the text raises this handler again, and the
    ''' second pass sees a value in range.
    ''' </summary>
    Private Sub TextBoxDurataGaranziaMesi_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDurataGaranziaMesi.TextChanged
        If FinestraInCaricamento = False Then
            If Val(TextBoxDurataGaranziaMesi.Text) > 255 Then
                MsgBox(My.Resources.La_durata_della_garanzia_non_può_superare_i_255_mesi, MsgBoxStyle.Critical, My.Resources.Attenzione)
                TextBoxDurataGaranziaMesi.Text = 255
            End If
            If Val(TextBoxDurataGaranziaMesi.Text) < 0 Then
                MsgBox(My.Resources.La_durata_della_garanzia_non_può_essere_inferiore_a_zero, MsgBoxStyle.Critical, My.Resources.Attenzione)
                TextBoxDurataGaranziaMesi.Text = 0
            End If
            ' After the two clamps the parsed value lies between 0 and 255. For example, "-5" is
            ' reset to "0" and then stored as 0.
            DurataGaranziaMesi = Math.Abs(Val(TextBoxDurataGaranziaMesi.Text))
        End If
    End Sub

    ''' <summary>
    ''' The warranty expiry is recomputed only when the box loses focus, not on each keystroke. It
    ''' uses the last stored DurataGaranziaMesi and DataDecorrenzaGaranzia.
    ''' </summary>
    Private Sub TextBoxDurataGaranziaMesi_LostFocus(sender As Object, e As EventArgs) Handles TextBoxDurataGaranziaMesi.LostFocus
        If FinestraInCaricamento = False Then
            MostraScadenzaGaranzia(DurataGaranziaMesi, DataDecorrenzaGaranzia, True)
        End If
    End Sub

    Private Sub CalendarioPersonalizzatoDataBolla_ValueChanged(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataBolla.ValueChanged
        If FinestraInCaricamento = False Then
            DataBolla = CalendarioPersonalizzatoDataBolla.Valore
        End If
    End Sub

    ''' <summary>
    ''' The delivery-note number is stored trimmed. The box keeps the untrimmed text.
    ''' </summary>
    Private Sub TextBoxNumeroBolla_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNumeroBolla.TextChanged
        If FinestraInCaricamento = False Then
            NumeroBolla = Trim(TextBoxNumeroBolla.Text)
        End If
    End Sub

    Private Sub ImageComboFornitori_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboFornitori.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            SIDFornitore = ImageComboFornitori.SelectedItem.Tag
        End If
    End Sub

    Private Sub CheckBoxAttivaAggiornamentoAutomatico_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAttivaAggiornamentoAutomatico.CheckedChanged
        If FinestraInCaricamento = False Then
            AttivaAggiornamentoAutomatico = CheckBoxAttivaAggiornamentoAutomatico.Checked
        End If
    End Sub

    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
        If FinestraInCaricamento = False Then
            SIDGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag
        End If
    End Sub

    Private Sub CheckBoxAttivaAssistenzaHardware_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAttivaAssistenzaHardware.CheckedChanged
        If FinestraInCaricamento = False Then
            AttivaAssistenzaHardware = CheckBoxAttivaAssistenzaHardware.Checked
        End If
    End Sub

    Private Sub TextBoxPasswordBIOS_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPasswordBIOS.TextChanged
        If FinestraInCaricamento = False Then
            PasswordBIOS = Trim(TextBoxPasswordBIOS.Text)
        End If
    End Sub

    Private Sub TextBoxIndirizzoIPv4_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIndirizzoIPv4.TextChanged
        If FinestraInCaricamento = False Then
            IndirizzoIPv4 = Trim(TextBoxIndirizzoIPv4.Text)
        End If
    End Sub

    Private Sub TextBoxIndirizzoIPv6_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIndirizzoIPv6.TextChanged
        If FinestraInCaricamento = False Then
            IndirizzoIPv6 = Trim(TextBoxIndirizzoIPv6.Text)
        End If
    End Sub

    Private Sub TextBoxMatricola_TextChanged(sender As Object, e As EventArgs) Handles TextBoxMatricola.TextChanged
        If FinestraInCaricamento = False Then
            Matricola = Trim(TextBoxMatricola.Text)
        End If
    End Sub

    Private Sub TextBoxSerialNumber_TextChanged(sender As Object, e As EventArgs) Handles TextBoxSerialNumber.TextChanged
        If FinestraInCaricamento = False Then
            SerialNumber = Trim(TextBoxSerialNumber.Text)
        End If
    End Sub

    ''' <summary>
    ''' A GUID is stored only once the trimmed text parses as a whole GUID. While it is typed
    ''' character by character, each partial value throws, the exception is swallowed, and UUID
    ''' keeps its last valid value.
    ''' </summary>
    Private Sub TextBoxUUID_TextChanged(sender As Object, e As EventArgs) Handles TextBoxUUID.TextChanged
        If FinestraInCaricamento = False Then
            Try
                UUID = New Guid(Trim(TextBoxUUID.Text))
            Catch EX As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' On focus the box shows the bare number for editing. On leaving it shows the number with
    ''' "#,###" grouping. Both assignments raise TextChanged, which parses the text back into RAM.
    ''' </summary>
    Private Sub TextBoxRAM_GotFocus(sender As Object, e As EventArgs) Handles TextBoxRAM.GotFocus
        TextBoxRAM.Text = RAM
    End Sub

    Private Sub TextBoxRAM_LostFocus(sender As Object, e As EventArgs) Handles TextBoxRAM.LostFocus
        TextBoxRAM.Text = Format(RAM, "#,###")
    End Sub

    ''' <summary>
    ''' Commas and dots are removed before Val, so "16,384" and "16.384" both become 16384. This
    ''' lets the grouped text written on LostFocus parse back to the same number.
    ''' </summary>
    Private Sub TextBoxRAM_TextChanged(sender As Object, e As EventArgs) Handles TextBoxRAM.TextChanged
        If FinestraInCaricamento = False Then
            'L'unico modo è quello di convertire la StringaRAM in long
            RAM = Val(TogliCaratteriDaStringa(TextBoxRAM.Text, ",.")) 'Il carattere virgola e il punto sono consentiti e poi tolti
        End If
    End Sub

    ''' <summary>
    ''' If the value from Val cannot be stored in NumeroCPU, the exception is caught and the message
    ''' shown. The field is then set to Short.MaxValue and written back to the box, which raises
    ''' this handler again with text that parses.
    ''' </summary>
    Private Sub TextBoxNumeroCPU_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNumeroCPU.TextChanged
        If FinestraInCaricamento = False Then
            Try
                NumeroCPU = Val(TextBoxNumeroCPU.Text)
            Catch Ex As Exception
                MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                NumeroCPU = Short.MaxValue
                TextBoxNumeroCPU.Text = NumeroCPU
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same parse-and-fallback pattern as the CPU count, applied to the core count.
    ''' </summary>
    Private Sub TextBoxNumeroCore_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNumeroCore.TextChanged
        If FinestraInCaricamento = False Then
            Try
                NumeroCore = Val(TextBoxNumeroCore.Text)
            Catch Ex As Exception
                MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                NumeroCore = Short.MaxValue
                TextBoxNumeroCore.Text = NumeroCore
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same parse-and-fallback pattern as the CPU count, applied to the virtual CPU count.
    ''' </summary>
    Private Sub TextBoxNumeroVCPU_TextChanged_1(sender As Object, e As EventArgs) Handles TextBoxNumeroVCPU.TextChanged
        If FinestraInCaricamento = False Then
            Try
                NumeroVCPU = Val(TextBoxNumeroVCPU.Text)
            Catch Ex As Exception
                MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                NumeroVCPU = Short.MaxValue
                TextBoxNumeroVCPU.Text = NumeroVCPU
            End Try
        End If
    End Sub

    Private Sub TextBoxTipoCPU_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTipoCPU.TextChanged
        If FinestraInCaricamento = False Then
            TipoCPU = Trim(TextBoxTipoCPU.Text)
        End If
    End Sub

    ''' <summary>
    ''' CPU speed uses the same plain-on-focus and grouped-on-leave display as RAM.
    ''' </summary>
    Private Sub TextBoxVelocitàCPU_GotFocus(sender As Object, e As EventArgs) Handles TextBoxVelocitàCPU.GotFocus
        TextBoxVelocitàCPU.Text = VelocitàCPU
    End Sub

    Private Sub TextBoxVelocitàCPU_LostFocus(sender As Object, e As EventArgs) Handles TextBoxVelocitàCPU.LostFocus
        TextBoxVelocitàCPU.Text = Format(VelocitàCPU, "#,###")
    End Sub

    ''' <summary>
    ''' Separators are removed before Val, as for RAM, so "2,400" is stored as 2400.
    ''' </summary>
    Private Sub TextBoxVelocitàCPU_TextChanged(sender As Object, e As EventArgs) Handles TextBoxVelocitàCPU.TextChanged
        If FinestraInCaricamento = False Then
            'L'unico modo è quello di convertire la StringaVelocitàCPU (in rappresentazione locale) in long
            VelocitàCPU = Val(TogliCaratteriDaStringa(TextBoxVelocitàCPU.Text, ",.")) 'Il carattere virgola e il punto sono consentiti e poi tolti
        End If
    End Sub

    ''' <summary>
    ''' The field is stored in upper case while the box keeps what was typed. The box itself is
    ''' rewritten only when it loses focus.
    ''' </summary>
    Private Sub TextBoxDominioWorkgroup_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDominioWorkgroup.TextChanged
        If FinestraInCaricamento = False Then
            DominioWorkgroupInterno = UCase(Trim(TextBoxDominioWorkgroup.Text))
        End If
    End Sub

    Private Sub TextBoxNomeNetBIOS_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNomeNetBIOS.TextChanged
        If FinestraInCaricamento = False Then
            ' The NetBIOS name is stored trimmed and in upper case.
            NomeNetBIOSInterno = UCase(Trim(TextBoxNomeNetBIOS.Text))
        End If
    End Sub

    Private Sub TextBoxIndirizzoMAC_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIndirizzoMAC.TextChanged
        If FinestraInCaricamento = False Then
            ' The MAC address is stored trimmed and in upper case; the text box is uppercased when
            ' it loses focus.
            IndirizzoMACInterno = UCase(Trim(TextBoxIndirizzoMAC.Text))
        End If
    End Sub

    Private Sub TextBoxNomeSistemaOperativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNomeSistemaOperativo.TextChanged
        If FinestraInCaricamento = False Then
            NomeSistemaOperativo = Trim(TextBoxNomeSistemaOperativo.Text)
        End If
    End Sub

    Private Sub TextBoxVersioneSistemaOperativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxVersioneSistemaOperativo.TextChanged
        If FinestraInCaricamento = False Then
            VersioneSistemaOperativo = Trim(TextBoxVersioneSistemaOperativo.Text)
        End If
    End Sub

    Private Sub TextBoxServicePackSistemaOperativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxServicePackSistemaOperativo.TextChanged
        If FinestraInCaricamento = False Then
            ServicePackSistemaOperativo = Trim(TextBoxServicePackSistemaOperativo.Text)
        End If
    End Sub

    Private Sub TextBoxLinguaSistemaOperativo_TextChanged(sender As Object, e As EventArgs) Handles TextBoxLinguaSistemaOperativo.TextChanged
        If FinestraInCaricamento = False Then
            LinguaSistemaOperativo = Trim(TextBoxLinguaSistemaOperativo.Text)
        End If
    End Sub

    Private Sub TextBoxDescrizioneHardware_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescrizioneHardware.TextChanged
        If FinestraInCaricamento = False Then
            DescrizioneHardware = Trim(TextBoxDescrizioneHardware.Text)
        End If
    End Sub

    ''' <summary>
    ''' On leaving the box, everything from the first dot onwards is dropped and the rest is
    ''' uppercased, so "sales.local" becomes "SALES". This handler has no loading guard. The
    ''' assignment raises TextChanged, which stores the same uppercase value.
    ''' </summary>
    Private Sub TextBoxDominioWorkgroup_LostFocus(sender As Object, e As EventArgs) Handles TextBoxDominioWorkgroup.LostFocus
        TextBoxDominioWorkgroup.Text = ConvertiADominioNetBIOS(Trim(TextBoxDominioWorkgroup.Text))
    End Sub

    ''' <summary>
    ''' Uppercases the displayed MAC address so the box matches the stored field.
    ''' </summary>
    Private Sub TextBoxIndirizzoMAC_LostFocus(sender As Object, e As EventArgs) Handles TextBoxIndirizzoMAC.LostFocus
        TextBoxIndirizzoMAC.Text = UCase(Trim(TextBoxIndirizzoMAC.Text))
    End Sub

    ''' <summary>
    ''' Scans the string one character at a time using 1-based Mid and stops at the first dot.
    ''' "corp.lan" returns "CORP". A leading dot or an empty input returns an empty string, and a
    ''' name with no dot is returned whole in upper case.
    ''' </summary>
    Function ConvertiADominioNetBIOS(ByVal StringaDominio As String) As String

        Dim I As Integer
        Dim DominioNonPuntato As String

        DominioNonPuntato = ""
        For I = 1 To Len(StringaDominio)
            If Mid(StringaDominio, I, 1) = "." Then Exit For
            DominioNonPuntato += Mid(StringaDominio, I, 1)
        Next I
        ConvertiADominioNetBIOS = UCase(DominioNonPuntato)

    End Function

    ''' <summary>
    ''' For each character of Stringa, the inner loop compares it with every character in
    ''' CaratteriDaTogliere, and the character is kept only when none matches. For example,
    ''' ("1.024,5", ",.") returns "10245". An empty removal list returns the input unchanged.
    ''' </summary>
    Shared Function TogliCaratteriDaStringa(ByVal Stringa As String, ByVal CaratteriDaTogliere As String) As String

        Dim CarattereCorrente As String
        Dim CarattereTrovato As Boolean
        Dim StringaReintegrata As String
        Dim I As Integer
        Dim J As Integer

        StringaReintegrata = ""
        For I = 1 To Len(Stringa)
            CarattereCorrente = Mid(Stringa, I, 1)
            CarattereTrovato = False
            For J = 1 To Len(CaratteriDaTogliere)
                If CarattereCorrente = Mid(CaratteriDaTogliere, J, 1) Then CarattereTrovato = True
            Next J
            If CarattereTrovato = False Then StringaReintegrata += CarattereCorrente
        Next I
        TogliCaratteriDaStringa = StringaReintegrata

    End Function

    Private Sub TextBoxNote_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNote.TextChanged
        If FinestraInCaricamento = False Then
            Note = Trim(TextBoxNote.Text)
        End If
    End Sub

    Private Sub TextBoxVersioneBIOS_TextChanged(sender As Object, e As EventArgs) Handles TextBoxVersioneBIOS.TextChanged
        If FinestraInCaricamento = False Then
            VersioneBIOS = Trim(TextBoxVersioneBIOS.Text)
        End If
    End Sub

    ''' <summary>
    ''' Only warns when the typed number exceeds Maximum, naming the limit and the options form. It
    ''' does not change the value itself.
    ''' </summary>
    Private Sub UpDownNumeroOggettiDaCreare_LostFocus(sender As Object, e As EventArgs) Handles UpDownNumeroOggettiDaCreare.LostFocus
        If Val(UpDownNumeroOggettiDaCreare.Text) > UpDownNumeroOggettiDaCreare.Maximum Then
            MsgBox(My.Resources.Il_numero_massimo_di_oggetti_creabili_è & " " & UpDownNumeroOggettiDaCreare.Maximum & ". " & My.Resources.È_possibile_aumentare_il_numero_massimo_di_oggetti_creabili_dal_form_Opzioni_scheda_Avanzate, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' With exactly one object, the per-unit identifier boxes are enabled. With any other count
    ''' they are disabled and emptied, and their backing fields are reset. This handler has no
    ''' loading guard. Clearing the text raises the boxes' TextChanged handlers, which skip while
    ''' loading, so the fields are also reset directly below.
    ''' </summary>
    Private Sub UpDownNumeroOggettiDaCreare_ValueChanged(sender As Object, e As EventArgs) Handles UpDownNumeroOggettiDaCreare.ValueChanged

        If UpDownNumeroOggettiDaCreare.Value = 1 Then
            TextBoxNomeNetBIOS.Enabled = True
            TextBoxIndirizzoMAC.Enabled = True
            TextBoxIndirizzoIPv4.Enabled = True
            TextBoxIndirizzoIPv6.Enabled = True
            TextBoxMatricola.Enabled = True
            TextBoxSerialNumber.Enabled = True
            TextBoxUUID.Enabled = True
            TextBoxIMEI.Enabled = True
            TextBoxMSISDN.Enabled = True
            TextBoxPUK.Enabled = True
        Else
            TextBoxNomeNetBIOS.Enabled = False
            TextBoxIndirizzoMAC.Enabled = False
            TextBoxIndirizzoIPv4.Enabled = False
            TextBoxIndirizzoIPv6.Enabled = False
            TextBoxMatricola.Enabled = False
            TextBoxSerialNumber.Enabled = False
            TextBoxUUID.Enabled = False
            TextBoxIMEI.Enabled = False
            TextBoxMSISDN.Enabled = False
            TextBoxPUK.Enabled = False

            TextBoxNomeNetBIOS.Text = ""
            TextBoxIndirizzoMAC.Text = ""
            TextBoxIndirizzoIPv4.Text = ""
            TextBoxIndirizzoIPv6.Text = ""
            TextBoxMatricola.Text = ""
            TextBoxSerialNumber.Text = ""
            TextBoxUUID.Text = ""
            TextBoxIMEI.Text = ""
            TextBoxMSISDN.Text = ""
            TextBoxPUK.Text = ""

            NomeNetBIOSInterno = ""
            IndirizzoMACInterno = ""
            IndirizzoIPv4Interno = ""
            IndirizzoIPv6Interno = ""
            Matricola = ""
            SerialNumber = ""
            UUID = New Guid("00000000-0000-0000-0000-000000000000")
            IMEI = ""
            MSISDN = ""
            PUK = ""
        End If

    End Sub

    Private Sub ImageComboTipiHardware_Load(sender As Object, e As EventArgs) Handles ImageComboTipiHardware.Load

    End Sub

    ''' <summary>
    ''' Selecting a hardware type clears both the manufacturer and model combos, then reloads the
    ''' manufacturers for the organisation and that type. The model combo is only emptied here and
    ''' never filled.
    ''' </summary>
    Private Sub ImageComboTipiHardware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiHardware.SelectedIndexChanged

        Dim ConnessioneAlServer As SqlClient.SqlConnection
        Dim RecordsetDati As SqlClient.SqlDataReader
        Dim Comando As SqlClient.SqlCommand
        Dim Gruppo As Integer
        Dim ErroreConnessione As Boolean
        Dim ErroreComando As Boolean
        Dim SIDTestoComboProduttore As Guid
        Dim NuovoElemento As ImageControlItem

        If FinestraInCaricamento = False Then

            SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag

            'Prima del caricamento pulisco le Image Combo e abilito quella dei produttori
            ImageComboProduttoriHardware.Clear()
            ImageComboModelliHardware.Clear()
            ImageComboProduttoriHardware.Enabled = True

            'Apro il database
            ConnessioneAlServer = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            ' A failed connection disables both dependent combos, sets the manufacturer and model
            ' SIDs to GUID_NULLO, and shows the error.
            Try
                ConnessioneAlServer.Open()
            Catch Ex As Exception
                ErroreConnessione = True
                Dim MiaStringa As String = Ex.Message
                ImageComboProduttoriHardware.Enabled = False
                ImageComboModelliHardware.Enabled = False
                SIDProduttoreHardware = GUID_NULLO
                SIDModelloHardware = GUID_NULLO
                MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If ErroreConnessione = False Then

                'Leggo i produttori appartenenti al Tipo Hardware prescelto
                StringaSQL = "Select SIDProduttoreHardware, DescrizioneProduttore"
                StringaSQL += " from ProduttoriHardware"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                StringaSQL += " order by DescrizioneProduttore"
                Comando = New SqlClient.SqlCommand(StringaSQL, ConnessioneAlServer)
                Try
                    RecordsetDati = Comando.ExecuteReader
                Catch Ex As Exception
                    ErroreComando = True
                    Dim MiaStringa As String = Ex.Message
                End Try
                If ErroreComando = False Then
                    With RecordsetDati
                        ' Each row becomes an item carrying the selected type's image. The row
                        ' whose SID equals GUID_SISTEMA is shown with the localised "manufacturer
                        ' not defined" text.
                        If .HasRows = True Then
                            Do While .Read

                                SIDTestoComboProduttore = .GetGuid(0)
                                DescrizioneProduttore = Trim(.GetString(1))
                                NuovoElemento = New ImageControlItem
                                NuovoElemento.Image = ImageComboTipiHardware.SelectedItem.Image
                                If SIDTestoComboProduttore = GUID_SISTEMA Then
                                    NuovoElemento.Text = My.Resources.Produttore_non_definito
                                    NuovoElemento.Tag = GUID_SISTEMA
                                Else
                                    NuovoElemento.Text = DescrizioneProduttore
                                    NuovoElemento.Tag = SIDTestoComboProduttore
                                End If
                                ImageComboProduttoriHardware.AddItem(NuovoElemento)
                                ' SelectedIndex is set to 0 on every pass, so the first added item
                                ' stays selected once the loop ends.
                                ImageComboProduttoriHardware.SelectedIndex = 0

                            Loop

                            ' The stored manufacturer is the selected first item. This keeps
                            ' SIDProduttoreHardware in step with what the combo shows.
                            SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag

                        Else

                            ' With no manufacturers for this type, both dependent combos are
                            ' disabled and both SIDs become GUID_NULLO.
                            ImageComboProduttoriHardware.Enabled = False
                            ImageComboModelliHardware.Enabled = False
                            SIDProduttoreHardware = GUID_NULLO
                            SIDModelloHardware = GUID_NULLO

                        End If

                        'Libero la memoria
                        .Close()
                    End With
                Else
                    ' When the command fails, all three SIDs become GUID_SISTEMA. The type combo
                    ' then moves to the item whose tag text matches that value; if none matches,
                    ' the selection stays as it was. The flag is raised so that the change of
                    ' SelectedIndex does not run this handler again.
                    SIDTipoHardware = GUID_SISTEMA
                    SIDProduttoreHardware = GUID_SISTEMA
                    SIDModelloHardware = GUID_SISTEMA
                    FinestraInCaricamento = True
                    For Gruppo = 0 To ImageComboTipiHardware.Items.Count - 1
                        If ImageComboTipiHardware.Items(Gruppo).Tag.ToString = SIDTipoHardware.ToString Then
                            ImageComboTipiHardware.SelectedIndex = Gruppo
                        End If
                    Next
                    FinestraInCaricamento = False
                    ' A single access-denied item is added to the manufacturer combo with
                    ' GUID_SISTEMA as its tag. The type and manufacturer combos are then disabled
                    ' so no other choice can be made.
                    NuovoElemento = New ImageControlItem
                    With NuovoElemento
                        .Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                        .Text = My.Resources.ACCESSO_NEGATO
                        .Tag = SIDProduttoreHardware
                    End With
                    ImageComboProduttoriHardware.AddItem(NuovoElemento)
                    ImageComboProduttoriHardware.SelectedIndex = 0
                    ImageComboTipiHardware.Enabled = False
                    ImageComboProduttoriHardware.Enabled = False
                End If

                'Chiudo la connessione
                ConnessioneAlServer.Close()
            End If
        End If

    End Sub

    Private Sub ImageComboProduttoriHardware_Load(sender As Object, e As EventArgs) Handles ImageComboProduttoriHardware.Load

    End Sub

End Class
