' Event handlers for a user control that creates one or more hardware records: they copy what the
' user edits into the control's fields and keep related combos and labels in step. Most handlers
' return at once while FinestraInCaricamento is true, so filling the controls programmatically
' does not overwrite fields or start queries. Text values are stored trimmed, and network names
' are also upper-cased. Two combo handlers query SQL Server. Choosing a priority reads the
' response and fix minutes for the organization, contract and priority, and choosing a hardware
' type reloads the manufacturer combo. On a failed query each of them disables its combo.
Imports System.Data.SqlClient
Imports LanleRix.ImageControls

Partial Public Class CreaHardwareMultiplo300
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Reads the contract from ImageComboContratti as well as the priority, so both combos need a
    ''' selected item when this runs outside loading. A query error replaces the priority with
    ''' GUID_NULLO and disables the combo.
    ''' </summary>
    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged
        Dim Connessione As SqlConnection
        Dim EseguiComando As SqlCommand
        Dim VisualizzatoreLettura As SqlDataReader
        Dim ErroreDB As Boolean
        Dim ErroreComando As Boolean
        Dim Immagine As ImageControlItem


        ' Skipped while the control is being filled, so setting the stored priority during loading
        ' does not trigger a database lookup.
        If Not FinestraInCaricamento Then
            SIDContratto = ImageComboContratti.SelectedItem.Tag

            SIDPriorità = ImageComboTipiPriorità.SelectedItem.Tag

            ' A new connection is built from the server and database names on each selection, and
            ' it is closed before the handler returns on the success path.
            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreDB = True
                Dim msgErrore As String = ex.Message
                MsgBox(msgErrore, vbCritical, My.Resources.Resources.Attenzione)
                MinutiResponse = 0
                MinutiFix = 0
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix
            End Try

            ' If the connection cannot be opened, nothing is read and both times are shown
            ' as 0.
            If Not ErroreDB Then
                StringaSQL = "Select MinutiResponse, MinutiFix"
                StringaSQL += " from ContrattiTipiPriorità"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDContratto = @SIDContratto"
                StringaSQL += "   and SIDPriorità = @SIDPriorita"

                EseguiComando = New SqlCommand(StringaSQL, Connessione)
                ' The three identifiers are bound as parameters, so the selected tags never become
                ' part of the SQL text.
                EseguiComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                EseguiComando.Parameters.AddWithValue("@SIDContratto", SIDContratto)
                EseguiComando.Parameters.AddWithValue("@SIDPriorita", SIDPriorità)

                Try
                    VisualizzatoreLettura = EseguiComando.ExecuteReader
                Catch ex As Exception
                    ErroreComando = True
                    Dim msgErrore As String = ex.Message
                End Try

                If Not ErroreComando Then
                    With VisualizzatoreLettura
                        ' Only the first matching row is read. GetInt16 expects both columns to
                        ' hold 16-bit integers; a row of 60 and 240 shows 60 and 240, and no row
                        ' shows 0 and 0.
                        If .HasRows Then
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
                    ' When the query throws, an item with the forbidden-priority icon is added,
                    ' and its text and tag are GUID_NULLO. The combo is then disabled, so
                    ' SIDPriorità stays GUID_NULLO and the user cannot pick another priority in
                    ' this session.
                    Immagine = New ImageControlItem
                    Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    SIDPriorità = GUID_NULLO
                    Immagine.Text = SIDPriorità.ToString
                    Immagine.Tag = SIDPriorità
                    ImageComboTipiPriorità.AddItem(Immagine)
                    ImageComboTipiPriorità.Enabled = False
                    MinutiResponse = 0
                    MinutiFix = 0
                End If

                ' Reached on both the found and the reset paths, so the labels always match the
                ' two fields after a successful connection.
                LabelMinutiResponse1.Text = MinutiResponse
                LabelMinutiFix1.Text = MinutiFix

                Connessione.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Redraws the chart with the SIDContratto value last stored in the field; this handler does
    ''' not reread the contract combo.
    ''' </summary>
    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged
        If Not FinestraInCaricamento Then
            SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag
            DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the duration within 0 to 255. Typing 300 shows the message and sets the text to 255,
    ''' which raises this handler again with 255, and the outer call then stores 255. Val reads only
    ''' the leading number, so "12abc" gives 12 and "abc" gives 0.
    ''' </summary>
    Private Sub TextBoxDurataGaranziaMesi_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDurataGaranziaMesi.TextChanged
        If Not FinestraInCaricamento Then
            If Val(TextBoxDurataGaranziaMesi.Text) > 255 Then
                MsgBox(My.Resources.Resources.La_durata_della_garanzia_non_può_superare_i_255_mesi, vbCritical, My.Resources.Resources.Attenzione)
                TextBoxDurataGaranziaMesi.Text = 255
            End If

            If Val(TextBoxDurataGaranziaMesi.Text) < 0 Then
                MsgBox(My.Resources.Resources.La_durata_della_garanzia_non_può_essere_inferiore_a_zero, vbCritical, My.Resources.Resources.Attenzione)
                TextBoxDurataGaranziaMesi.Text = 0
            End If

            DurataGaranziaMesi = Math.Abs(Val(TextBoxDurataGaranziaMesi.Text))
        End If
    End Sub

    ''' <summary>
    ''' The expiry date is recomputed only when the box loses focus, from the stored duration and
    ''' start date, not on every keystroke.
    ''' </summary>
    Private Sub TextBoxDurataGaranziaMesi_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDurataGaranziaMesi.LostFocus
        If Not FinestraInCaricamento Then
            MostraScadenzaGaranzia(DurataGaranziaMesi, DataDecorrenzaGaranzia, True)
        End If
    End Sub

    ''' <summary>
    ''' This and the similar handlers below store the trimmed text on every change; during loading
    ''' the fields keep whatever the loader set.
    ''' </summary>
    Private Sub TextBoxNumeroBolla_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNumeroBolla.TextChanged
        If Not FinestraInCaricamento Then
            NumeroBolla = Trim(TextBoxNumeroBolla.Text)
        End If
    End Sub

    Private Sub ImageComboFornitori_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFornitori.SelectedIndexChanged
        If Not FinestraInCaricamento Then
            SIDFornitore = ImageComboFornitori.SelectedItem.Tag
        End If
    End Sub

    Private Sub CheckBoxAttivaAggiornamentoAutomatico_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxAttivaAggiornamentoAutomatico.CheckedChanged
        If Not FinestraInCaricamento Then
            AttivaAggiornamentoAutomatico = CheckBoxAttivaAggiornamentoAutomatico.Checked
        End If
    End Sub

    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged
        If Not FinestraInCaricamento Then
            SIDGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag
        End If
    End Sub

    Private Sub CheckBoxAttivaAssistenzaHardware_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxAttivaAssistenzaHardware.CheckedChanged
        If Not FinestraInCaricamento Then
            AttivaAssistenzaHardware = CheckBoxAttivaAssistenzaHardware.Checked
        End If
    End Sub

    Private Sub TextBoxPasswordBIOS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxPasswordBIOS.TextChanged
        If Not FinestraInCaricamento Then
            PasswordBIOS = Trim(TextBoxPasswordBIOS.Text)
        End If
    End Sub

    Private Sub TextBoxIndirizzoIPv4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoIPv4.TextChanged
        If Not FinestraInCaricamento Then
            IndirizzoIPv4 = Trim(TextBoxIndirizzoIPv4.Text)
        End If
    End Sub

    Private Sub TextBoxIndirizzoIPv6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoIPv6.TextChanged
        If Not FinestraInCaricamento Then
            IndirizzoIPv6 = Trim(TextBoxIndirizzoIPv6.Text)
        End If
    End Sub

    Private Sub TextBoxMatricola_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMatricola.TextChanged
        If Not FinestraInCaricamento Then
            Matricola = Trim(TextBoxMatricola.Text)
        End If
    End Sub

    Private Sub TextBoxSerialNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSerialNumber.TextChanged
        If Not FinestraInCaricamento Then
            SerialNumber = Trim(TextBoxSerialNumber.Text)
        End If
    End Sub

    Private Sub TextBoxUUID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxUUID.TextChanged
        If Not FinestraInCaricamento Then
            Try
                ' While the text is not a complete GUID the constructor throws and UUID is reset
                ' to the empty GUID. An empty box therefore resets it as well.
                UUID = New Guid(Trim(TextBoxUUID.Text))
            Catch ex As Exception
                UUID = Guid.Empty
            End Try
        End If
    End Sub

    ''' <summary>
    ''' On focus the raw number is shown, so the user edits it without thousands separators.
    ''' </summary>
    Private Sub TextBoxRAM_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRAM.GotFocus
        TextBoxRAM.Text = RAM
    End Sub

    ''' <summary>
    ''' On leaving the box the value is formatted with "#,###". 16384 shows as 16,384 or 16.384
    ''' depending on the culture, and 0 shows as an empty box. Setting Text raises TextChanged,
    ''' which parses the value back.
    ''' </summary>
    Private Sub TextBoxRAM_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRAM.LostFocus
        TextBoxRAM.Text = Format(RAM, "#,###")
    End Sub

    ''' <summary>
    ''' Both "," and "." are removed before Val, so either culture's separator parses back: "16.384"
    ''' becomes "16384" and then 16384.
    ''' </summary>
    Private Sub TextBoxRAM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRAM.TextChanged
        If Not FinestraInCaricamento Then
            RAM = Val(TogliCaratteriDaStringa(TextBoxRAM.Text, ",."))
        End If
    End Sub

    ''' <summary>
    ''' If storing Val's result in NumeroCPU throws, the message is shown and both the field and the
    ''' box are set to 255. Setting the box raises this handler again with "255".
    ''' </summary>
    Private Sub TextBoxNumeroCPU_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNumeroCPU.TextChanged
        If Not FinestraInCaricamento Then
            Try
                NumeroCPU = Val(TextBoxNumeroCPU.Text)
            Catch ex As Exception
                MsgBox(ex.Message, vbCritical, My.Resources.Resources.Attenzione)

                NumeroCPU = 255
                TextBoxNumeroCPU.Text = NumeroCPU
            End Try
        End If
    End Sub

    Private Sub TextBoxTipoCPU_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTipoCPU.TextChanged
        If Not FinestraInCaricamento Then
            TipoCPU = Trim(TextBoxTipoCPU.Text)
        End If
    End Sub

    Private Sub TextBoxVelocitàCPU_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVelocitàCPU.GotFocus
        TextBoxVelocitàCPU.Text = VelocitàCPU
    End Sub

    Private Sub TextBoxVelocitàCPU_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVelocitàCPU.LostFocus
        TextBoxVelocitàCPU.Text = Format(VelocitàCPU, "#,###")
    End Sub

    ''' <summary>
    ''' Uses the same focus and format scheme as RAM: raw value on focus, "#,###" on leaving, and
    ''' separators stripped when parsing.
    ''' </summary>
    Private Sub TextBoxVelocitàCPU_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVelocitàCPU.TextChanged
        If Not FinestraInCaricamento Then
            VelocitàCPU = Val(TogliCaratteriDaStringa(TextBoxVelocitàCPU.Text, ",."))
        End If
    End Sub

    ''' <summary>
    ''' Stored upper-cased while typing. When the box loses focus it is cut at the first dot, and
    ''' that change raises this handler again to store the shorter name.
    ''' </summary>
    Private Sub TextBoxDominioWorkgroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkgroup.TextChanged
        If Not FinestraInCaricamento Then
            DominioWorkgroupInterno = UCase(Trim(TextBoxDominioWorkgroup.Text))
        End If
    End Sub

    Private Sub TextBoxNomeNetBIOS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeNetBIOS.TextChanged
        If Not FinestraInCaricamento Then
            NomeNetBIOSInterno = UCase(Trim(TextBoxNomeNetBIOS.Text))
        End If
    End Sub

    Private Sub TextBoxIndirizzoMAC_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoMAC.TextChanged
        If Not FinestraInCaricamento Then
            IndirizzoMACInterno = UCase(Trim(TextBoxIndirizzoMAC.Text))
        End If
    End Sub

    Private Sub TextBoxNomeSistemaOperativo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeSistemaOperativo.TextChanged
        If Not FinestraInCaricamento Then
            NomeSistemaOperativo = Trim(TextBoxNomeSistemaOperativo.Text)
        End If
    End Sub

    Private Sub TextBoxVersioneSistemaOperativo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVersioneSistemaOperativo.TextChanged
        If Not FinestraInCaricamento Then
            VersioneSistemaOperativo = Trim(TextBoxVersioneSistemaOperativo.Text)
        End If
    End Sub

    Private Sub TextBoxServicePackSistemaOperativo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxServicePackSistemaOperativo.TextChanged
        If Not FinestraInCaricamento Then
            ServicePackSistemaOperativo = Trim(TextBoxServicePackSistemaOperativo.Text)
        End If
    End Sub

    Private Sub TextBoxLinguaSistemaOperativo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxLinguaSistemaOperativo.TextChanged
        If Not FinestraInCaricamento Then
            LinguaSistemaOperativo = Trim(TextBoxLinguaSistemaOperativo.Text)
        End If
    End Sub

    Private Sub TextBoxDescrizioneHardware_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneHardware.TextChanged
        If Not FinestraInCaricamento Then
            DescrizioneHardware = Trim(TextBoxDescrizioneHardware.Text)
        End If
    End Sub

    ''' <summary>
    ''' Not guarded by FinestraInCaricamento, so it runs whenever the box loses focus.
    ''' </summary>
    Private Sub TextBoxDominioWorkgroup_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkgroup.LostFocus
        TextBoxDominioWorkgroup.Text = ConvertiADominioNetBIOS(Trim(TextBoxDominioWorkgroup.Text))
    End Sub

    Private Sub TextBoxIndirizzoMAC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoMAC.LostFocus
        TextBoxIndirizzoMAC.Text = UCase(Trim(TextBoxIndirizzoMAC.Text))
    End Sub

    ''' <summary>
    ''' Returns the text before the first dot, upper-cased. "corp.example.local" gives "CORP", a
    ''' string without dots is only upper-cased, and an empty string or one starting with a dot
    ''' gives "".
    ''' </summary>
    Public Function ConvertiADominioNetBIOS(ByVal StringaDominio As String) As String
        ConvertiADominioNetBIOS = ""

        Dim ContaCaratteri As Integer

        ' Mid is 1-based, so the loop runs from 1 to Len. An empty string skips the loop and
        ' returns "".
        For ContaCaratteri = 1 To Len(StringaDominio)
            If Mid(StringaDominio, ContaCaratteri, 1) = "." Then Exit For
            ConvertiADominioNetBIOS += Mid(StringaDominio, ContaCaratteri, 1)
        Next

        ConvertiADominioNetBIOS = UCase(ConvertiADominioNetBIOS)
    End Function

    ''' <summary>
    ''' Returns the string without any character that occurs in CaratteriDaTogliere, keeping the
    ''' order of the rest. "1,024.5" with ",." gives "10245", and an empty removal set returns the
    ''' input unchanged.
    ''' </summary>
    Public Function TogliCaratteriDaStringa(ByVal Stringa As String, ByVal CaratteriDaTogliere As String) As String
        TogliCaratteriDaStringa = ""

        Dim CarattereCorrente As String
        Dim CaratterePresente As Boolean
        Dim ContaCaratteri As Integer
        Dim ContaCaratteriDaTogliere As Integer

        For ContaCaratteri = 1 To Len(Stringa)
            CarattereCorrente = Mid(Stringa, ContaCaratteri, 1)
            CaratterePresente = False

            For ContaCaratteriDaTogliere = 1 To Len(CaratteriDaTogliere)
                ' The inner loop does not stop at the first match; it only sets the flag, so the
                ' result is the same.
                If CarattereCorrente = Mid(CaratteriDaTogliere, ContaCaratteriDaTogliere, 1) Then CaratterePresente = True
            Next

            If CaratterePresente = False Then TogliCaratteriDaStringa += CarattereCorrente
        Next
    End Function

    Private Sub TextBoxNote_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNote.TextChanged
        If Not FinestraInCaricamento Then
            Note = Trim(TextBoxNote.Text)
        End If
    End Sub

    Private Sub TextBoxVersioneBIOS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVersioneBIOS.TextChanged
        If Not FinestraInCaricamento Then
            VersioneBIOS = Trim(TextBoxVersioneBIOS.Text)
        End If
    End Sub

    ''' <summary>
    ''' Only shows a warning when the typed text is above Maximum; this handler does not change the
    ''' value.
    ''' </summary>
    Private Sub UpDownNumeroOggettiDaCreare_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownNumeroOggettiDaCreare.LostFocus
        If Val(UpDownNumeroOggettiDaCreare.Text) > UpDownNumeroOggettiDaCreare.Maximum Then
            MsgBox(My.Resources.Resources.Il_numero_massimo_di_oggetti_creabili_è & " " & UpDownNumeroOggettiDaCreare.Maximum & ". " & My.Resources.Resources.È_possibile_aumentare_il_numero_massimo_di_oggetti_creabili_dal_form_Opzioni_scheda_Avanzate, vbCritical, My.Resources.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' The fields that identify one device are editable only when exactly one object is created.
    ''' For two or more they are disabled and emptied, so no serial, address or UUID is copied to
    ''' several records. This handler is not guarded by FinestraInCaricamento.
    ''' </summary>
    Private Sub UpDownNumeroOggettiDaCreare_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownNumeroOggettiDaCreare.ValueChanged
        If UpDownNumeroOggettiDaCreare.Value = 1 Then
            TextBoxNomeNetBIOS.Enabled = True
            TextBoxIndirizzoMAC.Enabled = True
            TextBoxIndirizzoIPv4.Enabled = True
            TextBoxIndirizzoIPv6.Enabled = True
            TextBoxMatricola.Enabled = True
            TextBoxSerialNumber.Enabled = True
            TextBoxUUID.Enabled = True
        Else
            TextBoxNomeNetBIOS.Enabled = False
            TextBoxIndirizzoMAC.Enabled = False
            TextBoxIndirizzoIPv4.Enabled = False
            TextBoxIndirizzoIPv6.Enabled = False
            TextBoxMatricola.Enabled = False
            TextBoxSerialNumber.Enabled = False
            TextBoxUUID.Enabled = False

            TextBoxNomeNetBIOS.Text = ""
            TextBoxIndirizzoMAC.Text = ""
            TextBoxIndirizzoIPv4.Text = ""
            TextBoxIndirizzoIPv6.Text = ""
            TextBoxMatricola.Text = ""
            TextBoxSerialNumber.Text = ""
            TextBoxUUID.Text = ""

            ' The fields are also reset directly because the TextChanged handlers skip while
            ' FinestraInCaricamento is true. The UUID handler is skipped then as well, so clearing
            ' the box alone would leave the old UUID.
            NomeNetBIOSInterno = ""
            IndirizzoMACInterno = ""
            IndirizzoIPv4Interno = ""
            IndirizzoIPv6Interno = ""
            Matricola = ""
            SerialNumber = ""
            UUID = New Guid("00000000-0000-0000-0000-000000000000")
        End If
    End Sub

    Private Sub ImageComboTipiHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiHardware.Load

    End Sub

    ''' <summary>
    ''' Reloads the manufacturers for the chosen hardware type. Both dependent combos are cleared
    ''' first, so a failed connection leaves them empty with manufacturer and model set to
    ''' GUID_NULLO.
    ''' </summary>
    Private Sub ImageComboTipiHardware_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiHardware.SelectedIndexChanged
        Dim Connessione As SqlConnection
        Dim EseguiComando As SqlCommand
        Dim VisualizzatoreLettura As SqlDataReader
        Dim ErroreDB As Boolean
        Dim ErroreComando As Boolean

        If Not FinestraInCaricamento Then
            Dim Immagine As ImageControlItem
            Dim ContaElementi As Integer
            Dim IDProduttore As Guid

            SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag

            ImageComboProduttoriHardware.Clear()
            ImageComboModelliHardware.Clear()
            ImageComboProduttoriHardware.Enabled = True

            Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                ErroreDB = True
                Dim msgErrore As String = ex.Message
                MsgBox(msgErrore, vbCritical, My.Resources.Resources.Attenzione)
                SIDProduttoreHardware = GUID_NULLO
                SIDModelloHardware = GUID_NULLO
            End Try

            If Not ErroreDB Then
                StringaSQL = "Select SIDProduttoreHardware, DescrizioneProduttore"
                StringaSQL += " from ProduttoriHardware"
                StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL += "   and SIDTipoHardware = @SIDTipoHardware"
                StringaSQL += " order by DescrizioneProduttore"

                EseguiComando = New SqlCommand(StringaSQL, Connessione)
                EseguiComando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                EseguiComando.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)

                Try
                    VisualizzatoreLettura = EseguiComando.ExecuteReader
                Catch ex As Exception
                    ErroreComando = True
                    Dim msgErrore As String = ex.Message
                End Try

                If Not ErroreComando Then
                    With VisualizzatoreLettura
                        If .HasRows Then
                            ' Each manufacturer uses the selected type's image. The GUID_SISTEMA
                            ' row gets the "undefined manufacturer" text but keeps its GUID as the
                            ' tag.
                            While .Read
                                IDProduttore = .GetGuid(0)
                                DescrizioneProduttore = Trim(.GetString(1))

                                Immagine = New ImageControlItem
                                Immagine.Image = ImageComboTipiHardware.SelectedItem.Image

                                If IDProduttore = GUID_SISTEMA Then
                                    Immagine.Text = My.Resources.Resources.Produttore_non_definito
                                    Immagine.Tag = GUID_SISTEMA
                                Else
                                    Immagine.Text = DescrizioneProduttore
                                    Immagine.Tag = IDProduttore
                                End If

                                ImageComboProduttoriHardware.AddItem(Immagine)

                                ' Set on every pass, so the first row, which is first in
                                ' DescrizioneProduttore order, ends up selected.
                                ImageComboProduttoriHardware.SelectedIndex = 0
                            End While

                            ' Only the manufacturer is taken from the new selection here;
                            ' SIDModelloHardware is not changed on this path.
                            SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag
                        Else
                            ' A type with no manufacturers disables both dependent combos, and
                            ' both identifiers become GUID_NULLO.
                            ImageComboProduttoriHardware.Enabled = False

                            ImageComboModelliHardware.Enabled = False

                            SIDProduttoreHardware = GUID_NULLO
                            SIDModelloHardware = GUID_NULLO
                        End If

                        .Close()
                    End With
                Else
                    ' When the query throws, the initial type, manufacturer and model identifiers
                    ' are restored, and the initial type is selected again.
                    SIDTipoHardware = SIDTipoHardwareIniziale
                    SIDProduttoreHardware = SIDProduttoreHardwareIniziale
                    SIDModelloHardware = SIDModelloHardwareIniziale

                    ' The flag is raised so that selecting the initial type does not run this
                    ' handler's query again. It is lowered right after the loop.
                    FinestraInCaricamento = True

                    For ContaElementi = 0 To ImageComboTipiHardware.Items.Count - 1
                        ' Tags are compared as strings because Tag is an Object. If several items
                        ' match, the last match is selected.
                        If ImageComboTipiHardware.Items(ContaElementi).Tag.ToString = SIDTipoHardware.ToString Then
                            ImageComboTipiHardware.SelectedIndex = ContaElementi
                        End If
                    Next

                    FinestraInCaricamento = False

                    ' The manufacturer combo gets a single "access denied" item tagged with the
                    ' initial manufacturer. Both combos are then disabled, so the restored
                    ' identifiers cannot be changed.
                    Immagine = New ImageControlItem
                    Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    Immagine.Text = My.Resources.Resources.ACCESSO_NEGATO
                    Immagine.Tag = SIDProduttoreHardware

                    ImageComboProduttoriHardware.AddItem(Immagine)

                    ImageComboProduttoriHardware.SelectedIndex = 0

                    ImageComboTipiHardware.Enabled = False

                    ImageComboProduttoriHardware.Enabled = False
                End If

                Connessione.Close()
            End If
        End If
    End Sub

    Private Sub ImageComboProduttoriHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboProduttoriHardware.Load

    End Sub

End Class
