' Handles the edit events of a hardware record control. Most handlers copy a control's value into
' a class field, after trimming, upper-casing or numeric parsing, and then call ModificaValori to
' report the change. The FinestraInCaricamento flag blocks this while values are being loaded in
' code, and RipristinaTipoProduttoreIniziali sets it while it rebuilds the combos. Choosing a
' manufacturer loads the models for the chosen organization, type and manufacturer from SQL Server
' into the model combo; if that fails, the loaded type, manufacturer and model come back and the
' combos are locked. Focus events reformat some text boxes, and MostraScadenzaGaranzia works out
' the warranty label from a start date and a number of months.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Partial Public Class ControlloOggettoHardware250
  Inherits System.Windows.Forms.UserControl

#Region " Procedure Modifica Oggetto "

  ''' <summary>
  ''' Takes no parameters, so a handler learns that something changed but not which value.
  ''' </summary>
  Public Delegate Sub ValoriModificatiEventHandler()

#End Region

#Region " Eventi "

  ''' <summary>
  ''' Rebuilds the model list for the chosen type and manufacturer and always resets the model to
  ''' the first one found. If there are no models, the model ID becomes GUID_NULLO. If the
  ''' connection or the query fails, the loaded IDs are restored. On every path the change is then
  ''' reported through ModificaValori.
  ''' </summary>
  Private Sub ImageComboProduttoriHardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboProduttoriHardware.SelectedIndexChanged

    Dim DataReaderModelliHardware As SqlDataReader
    Dim CommandSQL As SqlCommand

    Dim ConnectionSQL As SqlConnection

    Dim Errore, ErroreRilevato As Boolean
    Dim SIDModelloHardwareLetto As Guid
    Dim MessaggioErrore As String

    ' Selecting items in code while loading must not query the database or mark the record as
    ' modified.
    If Not FinestraInCaricamento Then

      SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag
      SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag

      ' The list is emptied before the connection opens; if Open fails, the same handling as a
      ' failed query is applied, and ModificaValori still runs.
      ImageComboModelliHardware.Clear()
      ImageComboModelliHardware.Enabled = True

      ConnectionSQL = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

      Try

        ' A failure is only recorded here; the Errore check below sends it to the same restore
        ' path as a failed query.
        ConnectionSQL.Open()

      Catch EccezioneSQL As Exception

        Errore = True
        MessaggioErrore = EccezioneSQL.Message

      End Try

      If Not Errore Then

        ' The query uses parameters and sorts by description, so the item selected at the end is
        ' the first model in alphabetical order.
        StringaSQL = "Select SIDModelloHardware, DescrizioneModello"
        StringaSQL += " from ModelliHardware"
        StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaSQL += "   and SIDTipoHardware = @SIDTipoHardware"
        StringaSQL += "   and SIDProduttoreHardware = @SIDProduttoreHardware"
        StringaSQL += " order by DescrizioneModello"

        CommandSQL = New SqlCommand(StringaSQL, ConnectionSQL)
        ' AddWithValue takes the SQL type from the .NET value, so Guid values are sent as
        ' uniqueidentifier.
        CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        CommandSQL.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
        CommandSQL.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)

        Try

          DataReaderModelliHardware = CommandSQL.ExecuteReader()

        Catch EccezioneSQL As Exception

          ErroreRilevato = True
          MessaggioErrore = EccezioneSQL.Message

        End Try

        If Not ErroreRilevato Then

          With DataReaderModelliHardware

            If .HasRows Then

              Do While .Read

                SIDModelloHardwareLetto = .GetGuid(0)

                ' Reads the description into the class field DescrizioneModello, so after the loop
                ' it holds the last model read.
                DescrizioneModello = Trim(.GetString(1))

                Dim miaLinea As New ImageControlItem
                ' Each model row uses the icon of the selected hardware type, not an icon of its
                ' own.
                miaLinea.Image = ImageComboTipiHardware.SelectedItem.Image
                ' The system model row shows the localized 'model not defined' text instead of its
                ' stored description, but still uses GUID_SISTEMA as its tag.
                If SIDModelloHardwareLetto = GUID_SISTEMA Then
                  miaLinea.Text = My.Resources.Modello_non_definito
                  miaLinea.Tag = GUID_SISTEMA
                Else
                  miaLinea.Text = DescrizioneModello
                  miaLinea.Tag = SIDModelloHardwareLetto
                End If
                ImageComboModelliHardware.AddItem(miaLinea)

                ' Selecting index 0 after each add keeps the first row read selected once the loop
                ' ends.
                ImageComboModelliHardware.SelectedIndex = 0

              Loop

              ' The model ID is taken from the selected item, so it always matches the first model
              ' listed.
              SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag

            Else

              ' With no models for this type and manufacturer, the combo is locked and the record
              ' has no model.
              ImageComboModelliHardware.Enabled = False
              SIDModelloHardware = GUID_NULLO

            End If

            ' The reader is closed before the connection is closed, further down, on both the
            ' success path and the failed-query path.
            .Close()

          End With

        Else

          ' The connection opened but the query failed; the combos are restored before the
          ' connection is closed.
          RipristinaTipoProduttoreIniziali()

        End If

        ConnectionSQL.Close()

      Else

        RipristinaTipoProduttoreIniziali()

      End If

      ' Also runs after a restore, when the three IDs equal their loaded values again.
      ModificaValori()

    End If

  End Sub

  ''' <summary>
  ''' Restores and locks the loaded type, manufacturer and model after a failed model lookup or
  ''' connection.
  ''' </summary>
  Private Sub RipristinaTipoProduttoreIniziali()
    Dim I As Integer

    ' The three IDs go back to their loaded values and the record is
    ' reported unchanged in type, manufacturer and model.
    SIDTipoHardware = SIDTipoHardwareIniziale
    SIDProduttoreHardware = SIDProduttoreHardwareIniziale
    SIDModelloHardware = SIDModelloHardwareIniziale

    ' Raising the flag stops the selections below from running the manufacturer query again or
    ' changing the IDs just restored. The model handler still reloads its document list, because
    ' that call sits outside its guard.
    FinestraInCaricamento = True

    ' Items are matched by comparing the string form of the tag with the ID. The loop does not
    ' stop early, so the last match wins. If nothing matches, the current selection stays.
    For I = 0 To ImageComboTipiHardware.Items.Count - 1

      If ImageComboTipiHardware.Items(I).Tag.ToString = SIDTipoHardware.ToString Then

        ImageComboTipiHardware.SelectedIndex = I

      End If

    Next I

    ' The manufacturer and model combos each get a single 'access denied' item tagged with the
    ' restored ID, so SelectedItem.Tag still gives the loaded value.
    ImageComboProduttoriHardware.Clear()
    Dim miaLinea As ImageControlItem
    miaLinea = New ImageControlItem
    miaLinea.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
    miaLinea.Text = My.Resources.ACCESSO_NEGATO
    miaLinea.Tag = SIDProduttoreHardware
    ImageComboProduttoriHardware.AddItem(miaLinea)
    ImageComboProduttoriHardware.SelectedIndex = 0

    miaLinea = New ImageControlItem
    miaLinea.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
    miaLinea.Text = My.Resources.ACCESSO_NEGATO
    miaLinea.Tag = SIDModelloHardware
    ImageComboModelliHardware.AddItem(miaLinea)
    ImageComboModelliHardware.SelectedIndex = 0

    ' All three combos are locked after a failure. In this class part, only the model combo is
    ' enabled again, at the start of the manufacturer handler.
    ImageComboTipiHardware.Enabled = False
    ImageComboProduttoriHardware.Enabled = False
    ImageComboModelliHardware.Enabled = False

    ' Setting the flag back to False fits its only caller, the manufacturer handler, which runs
    ' only when the flag is already False.
    FinestraInCaricamento = False
  End Sub

  ''' <summary>
  ''' The model's document list is reloaded on every selection, even while loading. Storing the
  ''' model ID and reporting the change happen only outside loading.
  ''' </summary>
  Private Sub ImageComboModelliHardware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboModelliHardware.SelectedIndexChanged

    With ElencoDocumentiModelloHardware

      ' Needs a selected item in each of the three combos, because the type, manufacturer and
      ' model IDs come from their tags.
      .CaricaDocumentiModelloHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, ImageComboTipiHardware.SelectedItem.Tag, ImageComboProduttoriHardware.SelectedItem.Tag, ImageComboModelliHardware.SelectedItem.Tag)

    End With

    If Not FinestraInCaricamento Then

      SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag

      ModificaValori()

    End If

  End Sub

  Private Sub CalendarioPersonalizzatoDataBIOS_ValueChanged(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataBIOS.ValueChanged

    If Not FinestraInCaricamento Then

      DataBIOS = CalendarioPersonalizzatoDataBIOS.Valore

      ModificaValori()

    End If

  End Sub

  ''' <summary>
  ''' Val reads the leading number of the text: 12abc gives 12 and empty text gives 0. Results are
  ''' kept in the range 0 to 255.
  ''' </summary>
  Private Sub TextBoxDurataGaranziaMesi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDurataGaranziaMesi.TextChanged

    If Not FinestraInCaricamento Then

      If Val(TextBoxDurataGaranziaMesi.Text) > 255 Then

        MsgBox(My.Resources.La_durata_della_garanzia_non_può_superare_i_255_mesi, MsgBoxStyle.Critical, My.Resources.Attenzione)

        ' Setting Text raises TextChanged again, so the handler runs once more with 255 before
        ' this call finishes. For example, typing 300 shows the message and ends with 255 stored.
        TextBoxDurataGaranziaMesi.Text = 255

      End If

      If Val(TextBoxDurataGaranziaMesi.Text) < 0 Then

        MsgBox(My.Resources.La_durata_della_garanzia_non_può_essere_inferiore_a_zero, MsgBoxStyle.Critical, My.Resources.Attenzione)

        ' Val reads -5 as -5, so a negative entry is replaced by 0 and stored as 0.
        TextBoxDurataGaranziaMesi.Text = 0

      End If

      DurataGaranziaMesi = Math.Abs(Val(TextBoxDurataGaranziaMesi.Text))

      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxDurataGaranziaMesi_LostFocus(sender As Object, e As EventArgs) Handles TextBoxDurataGaranziaMesi.LostFocus

    If Not FinestraInCaricamento Then

      ' The future-date warning is turned on here, so it appears when the user leaves the months
      ' box, not while typing.
      MostraScadenzaGaranzia(DurataGaranziaMesi, DataDecorrenzaGaranzia, True)

    End If

  End Sub

  Private Sub TextBoxNomeNetBIOS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNomeNetBIOS.TextChanged

    If Not FinestraInCaricamento Then

      ' Stored upper-cased and trimmed, so lower case typed in the box does not change the saved
      ' name.
      NomeNetBIOSInterno = UCase(Trim(TextBoxNomeNetBIOS.Text))
      ModificaValori()

    End If

    ' Runs on every change, including during loading, and passes the raw box text rather than the
    ' normalized field.
    ControlloControlliRemoti.CaricaDatiLegacy(TextBoxNomeNetBIOS.Text, TextBoxIndirizzoIP.Text, "")

  End Sub

  Private Sub TextBoxNumeroBolla_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNumeroBolla.TextChanged

    If Not FinestraInCaricamento Then

      NumeroBolla = Trim(TextBoxNumeroBolla.Text)
      ModificaValori()

    End If

  End Sub

  Private Sub ImageComboFornitori_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboFornitori.SelectedIndexChanged

    If Not FinestraInCaricamento Then

      SIDFornitore = ImageComboFornitori.SelectedItem.Tag
      ModificaValori()

    End If

  End Sub

  Private Sub CheckBoxAttivaAggiornamentoAutomatico_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAttivaAggiornamentoAutomatico.CheckedChanged

    If Not FinestraInCaricamento Then

      AttivaAggiornamentoAutomatico = CheckBoxAttivaAggiornamentoAutomatico.Checked

      ' The labels for the last automatic update are shown only while the automatic update is
      ' enabled, and only when the user changes the check box.
      If CheckBoxAttivaAggiornamentoAutomatico.Checked Then

        LabelDataUltimoAggiornamentoAutomatico2.Visible = True
        LabelDataUltimoAggiornamentoAutomatico1.Visible = True

      Else

        LabelDataUltimoAggiornamentoAutomatico2.Visible = False
        LabelDataUltimoAggiornamentoAutomatico1.Visible = False

      End If

      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxMatricola_TextChanged(sender As Object, e As EventArgs) Handles TextBoxMatricola.TextChanged

    If Not FinestraInCaricamento Then

      Matricola = Trim(TextBoxMatricola.Text)
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxSerialNumber_TextChanged(sender As Object, e As EventArgs) Handles TextBoxSerialNumber.TextChanged

    If Not FinestraInCaricamento Then

      SerialNumber = Trim(TextBoxSerialNumber.Text)
      ModificaValori()

    End If

  End Sub

  Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboGruppiSupporto.SelectedIndexChanged

    If Not FinestraInCaricamento Then

      SIDGruppoSupporto = ImageComboGruppiSupporto.SelectedItem.Tag
      ModificaValori()

    End If

  End Sub

  Private Sub CheckBoxAttivaAssistenzaHardware_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAttivaAssistenzaHardware.CheckedChanged

    If Not FinestraInCaricamento Then

      AttivaAssistenzaHardware = CheckBoxAttivaAssistenzaHardware.Checked
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxPasswordBIOS_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPasswordBIOS.TextChanged

    If Not FinestraInCaricamento Then

      PasswordBIOS = Trim(TextBoxPasswordBIOS.Text)
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxIndirizzoMAC_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIndirizzoMAC.TextChanged

    If Not FinestraInCaricamento Then

      ' The MAC address is stored with the case as typed until LostFocus upper-cases the text,
      ' which raises TextChanged and stores the upper-case form.
      IndirizzoMACInterno = Trim(TextBoxIndirizzoMAC.Text)
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxIndirizzoIP_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIndirizzoIP.TextChanged

    If Not FinestraInCaricamento Then

      IndirizzoIP = Trim(TextBoxIndirizzoIP.Text)
      ModificaValori()

    End If

    ' The remote-control data is reloaded on every change, including during loading, as for the
    ' NetBIOS name.
    ControlloControlliRemoti.CaricaDatiLegacy(TextBoxNomeNetBIOS.Text, TextBoxIndirizzoIP.Text, "")

  End Sub

  Private Sub TextBoxRAM_GotFocus(sender As Object, e As EventArgs) Handles TextBoxRAM.GotFocus

    ' Shows the plain number for editing. Setting Text raises TextChanged, which reads the same
    ' value back into RAM.
    TextBoxRAM.Text = RAM

  End Sub

  Private Sub TextBoxRAM_LostFocus(sender As Object, e As EventArgs) Handles TextBoxRAM.LostFocus

    ' Shows the number with digit grouping: 16384 becomes 16,384 with a comma separator. For 0,
    ' the pattern gives empty text, which TextChanged reads back as 0.
    TextBoxRAM.Text = Format(RAM, "#,###")

  End Sub

  Private Sub TextBoxRAM_TextChanged(sender As Object, e As EventArgs) Handles TextBoxRAM.TextChanged

    If Not FinestraInCaricamento Then

      ' Both ',' and '.' are removed before parsing, so 16,384 and 16.384 each give 16384, and 2.5
      ' becomes 25.
      RAM = Val(TogliCaratteriDaStringa(TextBoxRAM.Text, ",."))
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxNumeroCPU_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNumeroCPU.TextChanged

    If Not FinestraInCaricamento Then

      NumeroCPU = Val(TextBoxNumeroCPU.Text)
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxTipoCPU_TextChanged(sender As Object, e As EventArgs) Handles TextBoxTipoCPU.TextChanged

    If Not FinestraInCaricamento Then

      TipoCPU = Trim(TextBoxTipoCPU.Text)
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxVelocitàCPU_GotFocus(sender As Object, e As EventArgs) Handles TextBoxVelocitàCPU.GotFocus

    TextBoxVelocitàCPU.Text = VelocitàCPU

  End Sub

  Private Sub TextBoxVelocitàCPU_LostFocus(sender As Object, e As EventArgs) Handles TextBoxVelocitàCPU.LostFocus

    ' Uses the same grouping as RAM; the GotFocus handler above puts the plain number back for
    ' editing.
    TextBoxVelocitàCPU.Text = Format(VelocitàCPU, "#,###")

  End Sub

  Private Sub TextBoxVelocitàCPU_TextChanged(sender As Object, e As EventArgs) Handles TextBoxVelocitàCPU.TextChanged

    If Not FinestraInCaricamento Then

      ' Separators are removed as for RAM, so 2.400 and 2,400 both give 2400.
      VelocitàCPU = Val(TogliCaratteriDaStringa(TextBoxVelocitàCPU.Text, ",."))
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxDominioWorkgroup_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkgroup.TextChanged

    If Not FinestraInCaricamento Then

      ' The full dotted name typed is stored until LostFocus cuts it to its first part; the
      ' TextChanged that follows then stores the short form.
      DominioWorkgroupInterno = UCase(Trim(TextBoxDominioWorkgroup.Text))
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxNomeSistemaOperativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNomeSistemaOperativo.TextChanged

    If Not FinestraInCaricamento Then

      NomeSistemaOperativo = Trim(TextBoxNomeSistemaOperativo.Text)
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxVersioneSistemaOperativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxVersioneSistemaOperativo.TextChanged

    If Not FinestraInCaricamento Then

      VersioneSistemaOperativo = Trim(TextBoxVersioneSistemaOperativo.Text)
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxServicePackSistemaOperativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxServicePackSistemaOperativo.TextChanged

    If Not FinestraInCaricamento Then

      ServicePackSistemaOperativo = Trim(TextBoxServicePackSistemaOperativo.Text)
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxLinguaSistemaOperativo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxLinguaSistemaOperativo.TextChanged

    If Not FinestraInCaricamento Then

      LinguaSistemaOperativo = Trim(TextBoxLinguaSistemaOperativo.Text)
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxDescrizioneHardware_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneHardware.TextChanged

    If Not FinestraInCaricamento Then

      DescrizioneHardware = Trim(TextBoxDescrizioneHardware.Text)
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxDominioWorkgroup_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkgroup.LostFocus

    ' For example, sales.lan becomes SALES; setting Text then updates DominioWorkgroupInterno
    ' through TextChanged.
    TextBoxDominioWorkgroup.Text = ConvertiADominioNetBIOS(Trim(TextBoxDominioWorkgroup.Text))

  End Sub

  Private Sub TextBoxIndirizzoMAC_LostFocus(sender As Object, e As EventArgs) Handles TextBoxIndirizzoMAC.LostFocus

    TextBoxIndirizzoMAC.Text = UCase(Trim(TextBoxIndirizzoMAC.Text))

  End Sub

  ''' <summary>
  ''' Returns the characters before the first dot, in upper case. Empty input, or input that starts
  ''' with a dot, returns an empty string; input with no dot is only upper-cased.
  ''' </summary>
  Public Function ConvertiADominioNetBIOS(ByVal StringaDominio As String) As String

    Dim StringaNetBIOS As String
    Dim I As Integer

    StringaNetBIOS = ""

    For I = 1 To Len(StringaDominio)

      If Mid(StringaDominio, I, 1) = "." Then

        Exit For

      Else

        StringaNetBIOS = StringaNetBIOS & Mid(StringaDominio, I, 1)

      End If

    Next I

    Return UCase(StringaNetBIOS)

  End Function

  Private Sub TextBoxNote_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNote.TextChanged

    If Not FinestraInCaricamento Then

      Note = Trim(TextBoxNote.Text)
      ModificaValori()

    End If

  End Sub

  Private Sub TextBoxVersioneBIOS_TextChanged(sender As Object, e As EventArgs) Handles TextBoxVersioneBIOS.TextChanged

    If Not FinestraInCaricamento Then

      VersioneBIOS = Trim(TextBoxVersioneBIOS.Text)
      ModificaValori()

    End If

  End Sub

  Private Sub ButtonAggiungiDocumentoAHardware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiDocumentoAHardware.Click

    With ElencoDocumentiHardware

      ' The document is linked to the current SIDHardware of this control.
      .AggiungiDocumentoAHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware)

    End With

  End Sub

  Private Sub ButtonEliminaDocumentoDaHardware_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEliminaDocumentoDaHardware.Click

    With ElencoDocumentiHardware

      .EliminaDocumentoSelezionatoDaHardware()

    End With

  End Sub

  Private Sub TextBoxNomeNetBIOS_LostFocus(sender As Object, e As EventArgs) Handles TextBoxNomeNetBIOS.LostFocus

    ' Blank text is left as it is, so a box holding only spaces is not emptied here.
    If Trim(TextBoxNomeNetBIOS.Text) <> "" Then

      TextBoxNomeNetBIOS.Text = UCase(Trim(TextBoxNomeNetBIOS.Text))

    End If

  End Sub

  Private Sub TextBoxIndirizzoIP_LostFocus(sender As Object, e As EventArgs) Handles TextBoxIndirizzoIP.LostFocus

    If Trim(TextBoxIndirizzoIP.Text) <> "" Then

      ' All spaces are removed, not only those at the ends: 10. 0.0.1 becomes 10.0.0.1. The
      ' TextChanged that follows stores the result.
      TextBoxIndirizzoIP.Text = TogliCaratteriDaStringa(TextBoxIndirizzoIP.Text, " ")

    End If

  End Sub

  Private Sub CalendarioPersonalizzatoDataDecorrenzaGaranzia_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataDecorrenzaGaranzia.ValueChanged

    If Not FinestraInCaricamento Then

      DataDecorrenzaGaranzia = CalendarioPersonalizzatoDataDecorrenzaGaranzia.Valore

      ' The future-date warning is off here, so choosing a date only updates the label; the
      ' warning appears later, when the months box loses focus.
      MostraScadenzaGaranzia(DurataGaranziaMesi, DataDecorrenzaGaranzia, False)

      ModificaValori()

    End If

  End Sub

  ''' <summary>
  ''' DATA_DUMMY marks a missing start date and gives 'not present'. Otherwise the expiry date is
  ''' the start date plus DurataMesi months. An expiry after today shows a red 'in warranty until'.
  ''' An expired warranty shows 'expired on' if it had months, or 'not present' if it had zero.
  ''' </summary>
  Public Sub MostraScadenzaGaranzia(ByVal DurataMesi As Integer, ByVal DataDecorrenza As Date, ByVal SwMostraDataFutura As Boolean)

    Dim DataScadenzaGaranzia As Date

    If DataDecorrenza <> DATA_DUMMY Then

      If SwMostraDataFutura = True And DataDecorrenza > Date.Today Then

        MsgBox(My.Resources.La_data_inserita_come_inizio_garanzia_è_una_data_futura, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

      End If

      ' DateAdd with months keeps the day of the month where it can and moves it back to the last
      ' day of a shorter month. For example, the 31st plus one month lands on the 30th of a 30-day
      ' month.
      DataScadenzaGaranzia = DateAdd(DateInterval.Month, DurataMesi, DataDecorrenza)

      If DataScadenzaGaranzia > Date.Today Then

        LabelGaranzia.Text = My.Resources.Hardware_in_garanzia_fino_a & " " & Format(DataScadenzaGaranzia, FormatoDataOraLunga)
        ' Red marks a warranty that is still running; every other outcome uses black.
        LabelGaranzia.ForeColor = Color.Red

      Else

        If DurataMesi > 0 Then

          LabelGaranzia.Text = My.Resources.Garanzia_scaduta_il & " " & Format(DataScadenzaGaranzia, FormatoDataOraLunga)

        Else

          LabelGaranzia.Text = My.Resources.Garanzia_non_presente

        End If

        LabelGaranzia.ForeColor = Color.Black

      End If

    Else

      LabelGaranzia.Text = My.Resources.Garanzia_non_presente
      LabelGaranzia.ForeColor = Color.Black

    End If

  End Sub

  Private Sub CalendarioPersonalizzatoDataBolla_ValueChanged(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataBolla.ValueChanged

    If Not FinestraInCaricamento Then

      DataBolla = CalendarioPersonalizzatoDataBolla.Valore

      ModificaValori()

    End If

  End Sub

#End Region

End Class
