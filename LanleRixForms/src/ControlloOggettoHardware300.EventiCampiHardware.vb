' Records edits made in the hardware detail control. Each handler copies the edited value from its
' combo, text box or check box into the matching field, then calls ModificaValori, but only while
' FinestraInCaricamento is False, so filling the widgets during loading records nothing. Picking a
' producer reloads the model combo from the ModelliHardware table. Picking a model reads its part
' number and notes, then refreshes the accessories button and the model's document list. If the
' model lookup fails, RipristinaTipoProduttoreIniziali restores the initial type, producer and
' model and locks the combos.
Imports System.Data.SqlClient

Partial Public Class ControlloOggettoHardware300
    Inherits System.Windows.Forms.UserControl

#Region "Instance Methods"

    ''' <summary>
    ''' Rebuilds the model combo for the chosen type and producer. It queries the organization's
    ''' models for that pair and adds one item per row. The first model becomes the selection and is
    ''' stored in SIDModelloHardware. If there are no rows, the combo is disabled and the model set
    ''' to GUID_NULLO. If the connection or the query fails, RipristinaTipoProduttoreIniziali runs
    ''' instead. ModificaValori is called in every case.
    ''' </summary>
    Private Sub ImageComboProduttoriHardware_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboProduttoriHardware.SelectedIndexChanged

        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand
        Dim MyDataReader As SqlDataReader
        Dim ErroreLettura As Boolean
        Dim ErroreQuery As Boolean
        Dim MioImageControlItem As LanleRix.ImageControls.ImageControlItem
        Dim GUIDModelloHardware As Guid

        ' The whole handler is skipped while the form loads. RipristinaTipoProduttoreIniziali also
        ' raises this flag, so its own changes to the producer combo do not re-enter here.
        If FinestraInCaricamento = False Then

            ' Both tags are unboxed with DirectCast, so every item in the type and producer combos
            ' must carry a Guid tag, or this line throws.
            SIDTipoHardware = DirectCast(ImageComboTipiHardware.SelectedItem.Tag, Guid)

            SIDProduttoreHardware = DirectCast(ImageComboProduttoriHardware.SelectedItem.Tag, Guid)

            ' The combo is emptied and re-enabled first, so an earlier empty result, which
            ' disabled it, does not stay in force for the new producer.
            ImageComboModelliHardware.Clear()
            ImageComboModelliHardware.Enabled = True

            ' A failed Open is only recorded in ErroreLettura; no message is shown, and the flag
            ' sends control to the restore path below.
            MyConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                MyConnection.Open()
            Catch MyException As Exception
                ErroreLettura = True
                Dim errorMessage As String = MyException.Message
            End Try

            If ErroreLettura = False Then

                ' Filters on organization, type and producer, each written into the text as a
                ' quoted Guid string, and sorts by DescrizioneModello so the combo lists models in
                ' description order.
                StringaSQL = "Select SIDModelloHardware, DescrizioneModello"
                StringaSQL &= " from ModelliHardware"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                StringaSQL &= "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                StringaSQL &= " order by DescrizioneModello"

                MyCommand = New SqlCommand(StringaSQL, MyConnection)
                Try
                    MyDataReader = MyCommand.ExecuteReader()
                Catch MyException As Exception
                    ErroreQuery = True
                    Dim errorMessage As String = MyException.Message
                End Try

                If ErroreQuery = False Then
                    With MyDataReader
                        If .HasRows = True Then

                            ' Each row becomes one combo item. Every item reuses the image of the
                            ' selected hardware type rather than a per-model icon.
                            While .Read()

                                GUIDModelloHardware = .GetGuid(0)
                                ' DescrizioneModello is a field of the control, so after the loop
                                ' it holds the description of the last row read.
                                DescrizioneModello = Trim(.GetString(1))

                                MioImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                MioImageControlItem.Image = ImageComboTipiHardware.SelectedItem.Image

                                ' The row whose id equals GUID_SISTEMA is shown with the localized
                                ' "model not defined" text instead of its stored description; its
                                ' tag stays GUID_SISTEMA.
                                If GUIDModelloHardware = GUID_SISTEMA Then
                                    MioImageControlItem.Text = My.Resources.Resources.Modello_non_definito
                                    MioImageControlItem.Tag = GUID_SISTEMA
                                Else
                                    MioImageControlItem.Text = DescrizioneModello
                                    MioImageControlItem.Tag = GUIDModelloHardware
                                End If

                                ImageComboModelliHardware.AddItem(MioImageControlItem)
                                ' Index 0 is set on every pass, so whatever the row count, the
                                ' selection stays on the first item added, the lowest in sort
                                ' order.
                                ImageComboModelliHardware.SelectedIndex = 0

                            End While

                            ' The stored model is the first row's id. For example, with rows
                            ' sorted as A, B, C, SIDModelloHardware receives A's id.
                            SIDModelloHardware = DirectCast(ImageComboModelliHardware.SelectedItem.Tag, Guid)

                        Else

                            ' No model exists for this type and producer pair. The combo is
                            ' disabled and the model set to GUID_NULLO rather than left at the
                            ' previous producer's model.
                            ImageComboModelliHardware.Enabled = False
                            SIDModelloHardware = GUID_NULLO

                        End If

                        ' The reader is closed here, before the connection is closed further down.
                        .Close()

                    End With
                Else

                    ' A failed query takes the same restore path as a failed connection; the
                    ' connection is still closed afterwards.
                    RipristinaTipoProduttoreIniziali()

                End If

                MyConnection.Close()

            Else

                RipristinaTipoProduttoreIniziali()

            End If

            ' Called after every outcome, including the restore path, once the fields hold their
            ' final ids.
            ModificaValori()

        End If

    End Sub

    ''' <summary>
    ''' Restores and locks the loaded type, producer and model after a failed model lookup or
    ''' connection.
    ''' </summary>
    Private Sub RipristinaTipoProduttoreIniziali()
        Dim MioImageControlItem As LanleRix.ImageControls.ImageControlItem
        Dim i As Integer

        ' Only reads the *Iniziale fields and never changes them, so calling this again gives the
        ' same result.
        SIDTipoHardware = SIDTipoHardwareIniziale
        SIDProduttoreHardware = SIDProduttoreHardwareIniziale
        SIDModelloHardware = SIDModelloHardwareIniziale

        ' This is set before the combos change below, so their
        ' SelectedIndexChanged handlers skip their work. It is cleared again
        ' once the combos are locked.
        FinestraInCaricamento = True

        ' Finds the type item by comparing the tag's string form with the id. If no item matches,
        ' the selection is left as it was; if several match, the last one wins.
        For i = 0 To ImageComboTipiHardware.Items.Count - 1
            If ImageComboTipiHardware.Items(i).Tag.ToString = SIDTipoHardware.ToString Then
                ImageComboTipiHardware.SelectedIndex = i
            End If
        Next i

        ' The producer combo is reduced to one placeholder item with the forbidden icon and the
        ' ACCESSO_NEGATO text. Its tag is the initial producer id, so later reads of
        ' SelectedItem.Tag still yield a valid Guid.
        ImageComboProduttoriHardware.Clear()
        MioImageControlItem = New LanleRix.ImageControls.ImageControlItem
        MioImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
        MioImageControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
        MioImageControlItem.Tag = SIDProduttoreHardware
        ImageComboProduttoriHardware.AddItem(MioImageControlItem)
        ImageComboProduttoriHardware.SelectedIndex = 0

        ' The model combo is not cleared here. When called from the producer handler it was
        ' already emptied before the lookup, so this placeholder becomes its only item, tagged
        ' with the initial model id.
        MioImageControlItem = New LanleRix.ImageControls.ImageControlItem
        MioImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
        MioImageControlItem.Text = My.Resources.Resources.ACCESSO_NEGATO
        MioImageControlItem.Tag = SIDModelloHardware
        ImageComboModelliHardware.AddItem(MioImageControlItem)
        ImageComboModelliHardware.SelectedIndex = 0

        ' All three combos are left disabled on the restored ids before the loading flag is
        ' cleared.
        ImageComboTipiHardware.Enabled = False
        ImageComboProduttoriHardware.Enabled = False
        ImageComboModelliHardware.Enabled = False

        FinestraInCaricamento = False
    End Sub

    Private Sub ImageComboModelliHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboModelliHardware.Load
    End Sub

    ''' <summary>
    ''' Shows the selected model's details. Outside loading, it first re-reads the three ids from
    ''' the combos and loads PartNumber and NoteModello from the database. In every case it then
    ''' shows those two values, enables ButtonAccessori according to HaAccessori, and loads the
    ''' model's document list.
    ''' </summary>
    Private Sub ImageComboModelliHardware_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboModelliHardware.SelectedIndexChanged

        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand
        Dim MyDataReader As SqlDataReader
        Dim ErroreLettura As Boolean
        Dim ErroreQuery As Boolean

        ' During loading the database read is skipped, and the boxes below show whatever
        ' PartNumber and NoteModello already hold.
        If FinestraInCaricamento = False Then

            SIDTipoHardware = DirectCast(ImageComboTipiHardware.SelectedItem.Tag, Guid)

            SIDProduttoreHardware = DirectCast(ImageComboProduttoriHardware.SelectedItem.Tag, Guid)

            SIDModelloHardware = DirectCast(ImageComboModelliHardware.SelectedItem.Tag, Guid)

            ' CERCO NEL DATABASE LE INFORMAZIONI DI QUEL MODELLO DI HARDWARE
            MyConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                MyConnection.Open()
            Catch MyException As Exception
                ErroreLettura = True
                Dim errorMessage As String = MyException.Message
            End Try

            ' If the connection cannot be opened, PartNumber and NoteModello keep their previous
            ' values, and those are what the boxes display.
            If ErroreLettura = False Then

                ' All four ids are filtered on, and only the first returned row is read.
                StringaSQL = "Select PartNumber, NoteModello"
                StringaSQL &= " from ModelliHardware"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                StringaSQL &= "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                StringaSQL &= "   and SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                MyCommand = New SqlCommand(StringaSQL, MyConnection)
                Try
                    MyDataReader = MyCommand.ExecuteReader()
                Catch MyException As Exception
                    ErroreQuery = True
                    Dim errorMessage As String = MyException.Message
                End Try

                If ErroreQuery = False Then
                    With MyDataReader
                        ' The Finally block closes the reader and the connection even if reading
                        ' throws. SqlConnection.Close may be called more than once, so the later
                        ' Close does no harm.
                        Try
                        If .HasRows = True Then

                            .Read()

                            ' Both columns must be non-null here, because SqlDataReader.GetString
                            ' throws on DBNull.
                            PartNumber = Trim(.GetString(0))
                            NoteModello = Trim(.GetString(1))

                        Else

                            ' No matching row blanks both values, so the boxes do not keep the
                            ' previous model's details.
                            PartNumber = ""
                            NoteModello = ""

                        End If

                        Finally
                        .Close()
                        MyConnection.Close()
                        End Try

                    End With
                Else
                    ' A failed query also blanks both values, unlike a failed Open, which leaves
                    ' them untouched.
                    PartNumber = ""
                    NoteModello = ""
                End If

                MyConnection.Close()

            End If

        End If

        ' Visualizzo l'informazione anche se siamo durante la fase di caricamento della finestra
        ' a me serve sempre vedere il Part Number...
        TextBoxPartNumber.Text = PartNumber
        TextBoxNoteModello.Text = NoteModello

        ' Runs during loading too. At that point the ids are the fields as already set, not values
        ' re-read from the combos.
        If HaAccessori(NomeServer_internal,
                       NomeDataBase_internal,
                       ConnectionTimeOut_internal,
                       SIDOrganizzazione,
                       SIDTipoHardware,
                       SIDProduttoreHardware,
                       SIDModelloHardware) = True Then

            ButtonAccessori.Enabled = True

        Else

            ButtonAccessori.Enabled = False

        End If

        ' Document Manager
        ElencoDocumentiModelloHardware.CaricaDocumentiModelloHardware(NomeServer_internal,
                                                                      NomeDataBase_internal,
                                                                      ConnectionTimeOut_internal,
                                                                      SIDOrganizzazione,
                                                                      DirectCast(ImageComboTipiHardware.SelectedItem.Tag, Guid),
                                                                      DirectCast(ImageComboProduttoriHardware.SelectedItem.Tag, Guid),
                                                                      DirectCast(ImageComboModelliHardware.SelectedItem.Tag, Guid))

        ' Second loading check: only a user change stores the model again and calls
        ' ModificaValori; during loading neither happens.
        If FinestraInCaricamento = False Then

            SIDModelloHardware = DirectCast(ImageComboModelliHardware.SelectedItem.Tag, Guid)

            ModificaValori()

        End If

    End Sub

    ''' <summary>
    ''' Keeps the warranty in months between 0 and 255. Val reads only the leading number, so
    ''' "12abc" gives 12 and "abc" gives 0.
    ''' </summary>
    Private Sub TextBoxDurataGaranziaMesi_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDurataGaranziaMesi.TextChanged

        If FinestraInCaricamento = False Then

            ' For example, typing 300 shows the message and sets the text to 255. That re-raises
            ' TextChanged, which stores 255 and calls ModificaValori. The outer call then
            ' continues with 255 and calls ModificaValori a second time.
            If Val(TextBoxDurataGaranziaMesi.Text) > 255.0# Then

                MsgBox(My.Resources.Resources.La_durata_della_garanzia_non_può_superare_i_255_mesi,
                       MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
                       My.Resources.Resources.Attenzione)

                TextBoxDurataGaranziaMesi.Text = 255

            End If

            ' Typing -5 likewise resets the text to 0, so DurataGaranziaMesi ends at 0.
            If Val(TextBoxDurataGaranziaMesi.Text) < 0.0# Then

                MsgBox(My.Resources.Resources.La_durata_della_garanzia_non_può_essere_inferiore_a_zero,
                       MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
                       My.Resources.Resources.Attenzione)

                TextBoxDurataGaranziaMesi.Text = 0

            End If

            DurataGaranziaMesi = Math.Abs(Val(TextBoxDurataGaranziaMesi.Text))

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxDurataGaranziaMesi_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDurataGaranziaMesi.LostFocus

        ' MostraScadenzaGaranzia is called only when the box loses focus, not on every keystroke,
        ' using the months already stored by TextChanged and the current start date.
        If FinestraInCaricamento = False Then MostraScadenzaGaranzia(DurataGaranziaMesi, DataDecorrenzaGaranzia, True)

    End Sub

    ''' <summary>
    ''' The NetBIOS name is stored trimmed and upper-cased. The remote-control data is refreshed
    ''' even during loading, with the raw text of the name, IPv4 and IPv6 boxes.
    ''' </summary>
    Private Sub TextBoxNomeNetBIOS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeNetBIOS.TextChanged

        If FinestraInCaricamento = False Then

            NomeNetBIOSInterno = UCase(Trim(TextBoxNomeNetBIOS.Text))

            ModificaValori()

        End If

        ControlloControlliRemoti.CaricaDatiLegacy(TextBoxNomeNetBIOS.Text, TextBoxIndirizzoIPv4.Text, TextBoxIndirizzoIPv6.Text)

    End Sub

    Private Sub TextBoxNumeroBolla_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNumeroBolla.TextChanged

        If FinestraInCaricamento = False Then

            NumeroBolla = Trim(TextBoxNumeroBolla.Text)

            ModificaValori()

        End If

    End Sub

    Private Sub ImageComboFornitori_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFornitori.Load
    End Sub

    Private Sub ImageComboFornitori_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFornitori.SelectedIndexChanged

        If FinestraInCaricamento = False Then

            SIDFornitore = DirectCast(ImageComboFornitori.SelectedItem.Tag, Guid)

            ModificaValori()

        End If

    End Sub

    Private Sub CheckBoxAttivaAggiornamentoAutomatico_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxAttivaAggiornamentoAutomatico.CheckedChanged

        ' Outside loading, the check box both stores the flag and shows or hides the two
        ' last-update labels; during loading neither happens.
        If FinestraInCaricamento = False Then

            AttivaAggiornamentoAutomatico = CheckBoxAttivaAggiornamentoAutomatico.Checked

            If CheckBoxAttivaAggiornamentoAutomatico.Checked = True Then

                LabelDataUltimoAggiornamentoAutomatico2.Visible = True

                LabelDataUltimoAggiornamentoAutomatico1.Visible = True

            Else

                LabelDataUltimoAggiornamentoAutomatico2.Visible = False

                LabelDataUltimoAggiornamentoAutomatico1.Visible = False

            End If

            ModificaValori()

        End If

    End Sub

    ''' <summary>
    ''' The stored value is compared with the detected one after trimming and upper-casing. For
    ''' example, "ab12 " against "AB12" counts as equal. A mismatch turns the box yellow and enables
    ''' the copy button. The button is not disabled again here; only a copy disables it. An empty
    ''' detected value never highlights.
    ''' </summary>
    Private Sub TextBoxMatricola_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMatricola.TextChanged

        If FinestraInCaricamento = False Then

            Matricola = Trim(TextBoxMatricola.Text)

            ModificaValori()

            If Trim(TextBoxMatricolaRilevata.Text) <> "" And _
                Trim(UCase(TextBoxMatricola.Text)) <> Trim(UCase(TextBoxMatricolaRilevata.Text)) Then

                TextBoxMatricola.BackColor = Color.Yellow

                ButtonCopiaMatricola.Enabled = True

            Else

                TextBoxMatricola.BackColor = System.Drawing.SystemColors.Window

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same rule as the matricola: a mismatch with a non-empty detected serial number turns the box
    ''' yellow and enables its copy button.
    ''' </summary>
    Private Sub TextBoxSerialNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSerialNumber.TextChanged

        If FinestraInCaricamento = False Then

            SerialNumber = Trim(TextBoxSerialNumber.Text)

            ModificaValori()

            If Trim(TextBoxSerialNumberRilevato.Text) <> "" And
                Trim(UCase(TextBoxSerialNumber.Text)) <> Trim(UCase(TextBoxSerialNumberRilevato.Text)) Then

                TextBoxSerialNumber.BackColor = Color.Yellow

                ButtonCopiaSerialNumber.Enabled = True

            Else

                TextBoxSerialNumber.BackColor = System.Drawing.SystemColors.Window

            End If

        End If

    End Sub

    ''' <summary>
    ''' Same comparison for the UUID text and its detected value. The text is stored as a trimmed
    ''' string without any Guid parsing.
    ''' </summary>
    Private Sub TextBoxUUID_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxUUID.TextChanged

        If FinestraInCaricamento = False Then

            UUIDStringa = Trim(TextBoxUUID.Text)

            ModificaValori()

            If Trim(TextBoxUUIDRilevato.Text) <> "" And
               Trim(UCase(TextBoxUUID.Text)) <> Trim(UCase(TextBoxUUIDRilevato.Text)) Then

                TextBoxUUID.BackColor = Color.Yellow

                ButtonCopiaUUID.Enabled = True

            Else

                TextBoxUUID.BackColor = System.Drawing.SystemColors.Window

            End If

        End If

    End Sub

    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged

        If FinestraInCaricamento = False Then

            ' The support group combo tags must hold Guid values for the DirectCast to succeed.
            SIDGruppoSupporto = DirectCast(ImageComboGruppiSupporto.SelectedItem.Tag, Guid)

            ModificaValori()

        End If

    End Sub

    Private Sub CheckBoxAttivaAssistenzaHardware_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxAttivaAssistenzaHardware.CheckedChanged

        If FinestraInCaricamento = False Then

            AttivaAssistenzaHardware = CheckBoxAttivaAssistenzaHardware.Checked

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxPasswordBIOS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxPasswordBIOS.TextChanged

        If FinestraInCaricamento = False Then
            PasswordBIOS = Trim(TextBoxPasswordBIOS.Text)
            ModificaValori()
        End If

    End Sub

    Private Sub TextBoxIndirizzoMAC_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoMAC.TextChanged

        If FinestraInCaricamento = False Then

            ' Stored trimmed but not upper-cased; the LostFocus handler below upper-cases the box
            ' text, which raises this handler again.
            IndirizzoMACInterno = Trim(TextBoxIndirizzoMAC.Text)

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxIndirizzoIPv4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoIPv4.TextChanged

        If FinestraInCaricamento = False Then

            IndirizzoIPv4 = Trim(TextBoxIndirizzoIPv4.Text)

            ModificaValori()

        End If

        ' As with the NetBIOS name, the remote-control data is refreshed from all three boxes on
        ' every change, loading included.
        ControlloControlliRemoti.CaricaDatiLegacy(TextBoxNomeNetBIOS.Text, TextBoxIndirizzoIPv4.Text, TextBoxIndirizzoIPv6.Text)

    End Sub

    Private Sub TextBoxIndirizzoIPv6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoIPv6.TextChanged

        If FinestraInCaricamento = False Then

            IndirizzoIPv6 = Trim(TextBoxIndirizzoIPv6.Text)

            ModificaValori()

        End If

        ControlloControlliRemoti.CaricaDatiLegacy(TextBoxNomeNetBIOS.Text, TextBoxIndirizzoIPv4.Text, TextBoxIndirizzoIPv6.Text)

    End Sub

    ''' <summary>
    ''' On focus the box shows the plain stored number, without grouping separators, for editing.
    ''' </summary>
    Private Sub TextBoxRAM_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRAM.GotFocus

        TextBoxRAM.Text = RAM

    End Sub

    Private Sub TextBoxRAM_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRAM.LostFocus

        ' On leaving, the box shows the number formatted with "#,###". A value of 0 formats as an
        ' empty string. Either text change raises TextChanged, which outside loading stores RAM
        ' again and calls ModificaValori.
        TextBoxRAM.Text = Format(RAM, "#,###")

    End Sub

    Private Sub TextBoxRAM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRAM.TextChanged

        If FinestraInCaricamento = False Then

            ' Before Val, the text goes through TogliCaratteriDaStringa with the comma and dot
            ' characters, the separators the "#,###" format can produce depending on culture.
            RAM = Val(TogliCaratteriDaStringa(TextBoxRAM.Text, ",."))

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxNumeroCPU_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNumeroCPU.TextChanged

        If FinestraInCaricamento = False Then

            ' Val reads only the leading digits, so "4 core" stores 4 and an empty box stores 0.
            NumeroCPU = Val(TextBoxNumeroCPU.Text)

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxTipoCPU_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTipoCPU.TextChanged

        If FinestraInCaricamento = False Then

            TipoCPU = Trim(TextBoxTipoCPU.Text)

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxVelocitàCPU_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVelocitàCPU.GotFocus

        TextBoxVelocitàCPU.Text = VelocitàCPU

    End Sub

    Private Sub TextBoxVelocitàCPU_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVelocitàCPU.LostFocus

        TextBoxVelocitàCPU.Text = Format(VelocitàCPU, "#,###")

    End Sub

    Private Sub TextBoxVelocitàCPU_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVelocitàCPU.TextChanged

        If FinestraInCaricamento = False Then

            ' Same round trip as RAM: plain number on focus, "#,###" on leaving, and separator
            ' characters passed to TogliCaratteriDaStringa before Val.
            VelocitàCPU = Val(TogliCaratteriDaStringa(TextBoxVelocitàCPU.Text, ",."))

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxDominioWorkgroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkgroup.TextChanged

        If FinestraInCaricamento = False Then

            ' Stored upper-cased. The LostFocus handler later cuts the text at the first dot, and
            ' this handler then stores the shorter name.
            DominioWorkgroupInterno = UCase(Trim(TextBoxDominioWorkgroup.Text))

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxNomeSistemaOperativo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeSistemaOperativo.TextChanged

        If FinestraInCaricamento = False Then

            NomeSistemaOperativo = Trim(TextBoxNomeSistemaOperativo.Text)

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxVersioneSistemaOperativo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVersioneSistemaOperativo.TextChanged

        If FinestraInCaricamento = False Then

            VersioneSistemaOperativo = Trim(TextBoxVersioneSistemaOperativo.Text)

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxServicePackSistemaOperativo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxServicePackSistemaOperativo.TextChanged

        If FinestraInCaricamento = False Then

            ServicePackSistemaOperativo = Trim(TextBoxServicePackSistemaOperativo.Text)

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxLinguaSistemaOperativo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxLinguaSistemaOperativo.TextChanged

        If FinestraInCaricamento = False Then

            LinguaSistemaOperativo = Trim(TextBoxLinguaSistemaOperativo.Text)

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxDescrizioneHardware_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneHardware.TextChanged

        If FinestraInCaricamento = False Then

            DescrizioneHardware = Trim(TextBoxDescrizioneHardware.Text)

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxDominioWorkgroup_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkgroup.LostFocus

        ' For example, "sede.interno.lan" becomes "SEDE". Changing the text raises TextChanged,
        ' which stores the new value outside loading.
        TextBoxDominioWorkgroup.Text = ConvertiADominioNetBIOS(Trim(TextBoxDominioWorkgroup.Text))

    End Sub

    Private Sub TextBoxIndirizzoMAC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoMAC.LostFocus

        TextBoxIndirizzoMAC.Text = UCase(Trim(TextBoxIndirizzoMAC.Text))

    End Sub

    ''' <summary>
    ''' Returns the characters before the first dot, upper-cased. Input without a dot is returned
    ''' whole in upper case; an empty string, or one starting with a dot, gives an empty string.
    ''' </summary>
    Public Shared Function ConvertiADominioNetBIOS(ByVal StringaDominio As String) As String

        Dim i As Integer
        Dim StringaTemp As String

        StringaTemp = ""
        For i = 1 To Len(StringaDominio)

            If Mid(StringaDominio, i, 1) = "." Then Exit For

            StringaTemp &= Mid(StringaDominio, i, 1)

        Next i

        Return UCase(StringaTemp)

    End Function

    Private Sub TextBoxNote_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNote.TextChanged

        If FinestraInCaricamento = False Then

            Note = Trim(TextBoxNote.Text)

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxVersioneBIOS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVersioneBIOS.TextChanged

        If FinestraInCaricamento = False Then

            VersioneBIOS = Trim(TextBoxVersioneBIOS.Text)

            ModificaValori()

        End If

    End Sub

    Private Sub ButtonAggiungiDocumentoAHardware_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAggiungiDocumentoAHardware.Click

        ' The document is attached to the current SIDHardware, with the same server, database and
        ' timeout used elsewhere in the control.
        ElencoDocumentiHardware.AggiungiDocumentoAHardware(NomeServer_internal,
                                                           NomeDataBase_internal,
                                                           ConnectionTimeOut_internal,
                                                           SIDOrganizzazione,
                                                           SIDHardware)

    End Sub

    Private Sub ButtonEliminaDocumentoDaHardware_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonEliminaDocumentoDaHardware.Click

        ElencoDocumentiHardware.EliminaDocumentoSelezionatoDaHardware()

    End Sub

    Private Sub TextBoxNomeNetBIOS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeNetBIOS.LostFocus

        ' Text that is empty or only spaces is left as is; otherwise it is trimmed and
        ' upper-cased, which raises TextChanged again.
        If Trim(TextBoxNomeNetBIOS.Text) <> "" Then

            TextBoxNomeNetBIOS.Text = UCase(Trim(TextBoxNomeNetBIOS.Text))

        End If

    End Sub

    Private Sub TextBoxIndirizzoIPv4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoIPv4.LostFocus

        If Trim(TextBoxIndirizzoIPv4.Text) <> "" Then

            ' The text goes through TogliCaratteriDaStringa with a single space as the character
            ' set; text that is blank after trimming is not touched.
            TextBoxIndirizzoIPv4.Text = TogliCaratteriDaStringa(TextBoxIndirizzoIPv4.Text, " ")

        End If

    End Sub

    Private Sub TextBoxUUIDRilevato_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxUUIDRilevato.TextChanged
    End Sub

    ''' <summary>
    ''' Copies the detected matricola into the editable box. Confirmation is asked only when the box
    ''' already holds a different non-empty value. Otherwise RispostaMsgBox keeps its Yes default
    ''' and the copy goes ahead silently.
    ''' </summary>
    Private Sub ButtonCopiaMatricola_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCopiaMatricola.Click

        Dim RispostaMsgBox As DialogResult = DialogResult.Yes

        If Trim(TextBoxMatricola.Text) <> "" And Trim(UCase(TextBoxMatricola.Text)) <> Trim(UCase(TextBoxMatricolaRilevata.Text)) Then

            ' MsgBox returns a MsgBoxResult. Converting it to DialogResult keeps the meaning
            ' because both enumerations give Yes the value 6.
            RispostaMsgBox = CType(MsgBox(My.Resources.Resources.Confermi_la_sovrascrittura_del_valore & " """ & Trim(TextBoxMatricola.Text) & """ " & My.Resources.Resources.con_il_valore & " """ & Trim(TextBoxMatricolaRilevata.Text) & """?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione), DialogResult)

        End If

        If RispostaMsgBox = DialogResult.Yes Then

            ' Setting the text raises TextChanged, which outside loading stores Matricola, calls
            ' ModificaValori and, now that the values match, restores the normal colour. The
            ' explicit ModificaValori call follows.
            TextBoxMatricola.Text = TextBoxMatricolaRilevata.Text

            ModificaValori()

            ButtonCopiaMatricola.Enabled = False

            TextBoxMatricola.BackColor = System.Drawing.SystemColors.Window

        End If

    End Sub

#End Region 'Instance Methods

End Class 'ControlloOggettoHardware300
