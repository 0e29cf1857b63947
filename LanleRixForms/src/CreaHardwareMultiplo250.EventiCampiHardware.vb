' Handles the field-level events of a control that collects the attributes of hardware items,
' together with a count of objects to create. Most handlers copy a trimmed control value into a
' class-level field, and some also upper-case it. Every TextChanged, CheckedChanged and
' SelectedIndexChanged handler returns early while FinestraInCaricamento is True, so filling the
' controls from code does not overwrite those fields. Three combo handlers query SQL Server, each
' on its own connection built by LogiXSP_internal.StringaConnessione: the priority combo reads the
' response and fix minutes, the hardware-type combo fills the producers, and the producer combo
' fills the models, so type, producer and model form a cascade. When a cascade query fails, the
' type, producer and model keys are restored from their ...Iniziale fields, access-denied items
' are shown, and the combos are locked.
Imports System
Imports System.Drawing
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports System.Environment

Imports DormeNix.Metadata
Imports LanleRix.ModuliGrafici
Imports LanleRix.ModuliStampa
Imports LanleRix.LibreriaClassi


Partial Public Class CreaHardwareMultiplo250
  Inherits System.Windows.Forms.UserControl

  ''' <summary>
  ''' Reads the response and fix minutes for the selected contract and priority and shows them in
  ''' the two labels. Both keys are taken from the Tag of the combo items before the query, so the
  ''' contract combo must already have a selected item.
  ''' </summary>
  Private Sub ImageComboTipiPriorità_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiPriorità.SelectedIndexChanged
    Dim Errore As Boolean
    Dim CNLocale As SqlConnection
    Dim Comando As SqlCommand
    Dim DR As SqlDataReader = Nothing
    Dim ErroreOpenDR As Boolean
    Dim MessaggioErrore As String

    ' While FinestraInCaricamento is True the combos are being filled by code, so neither the key
    ' fields nor the labels change.
    If FinestraInCaricamento Then Exit Sub

    SIDContratto = ImageComboContratti.SelectedItem.Tag
    SIDPriorità = ImageComboTipiPriorità.SelectedItem.Tag

    '-------------------------------------------------------------------
    ' OTTIENE I DATI DI RESPONSE E FIX DALLA PRIORITA'
    '-------------------------------------------------------------------
    CNLocale = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
    ' If the connection cannot be opened, the error is shown and both times are shown as 0.
    Errore = False
    Try
      CNLocale.Open()
    Catch ex As Exception
      Errore = True
      MessaggioErrore = ex.Message
    End Try
    If Errore Then
      MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
      MinutiResponse = 0
      MinutiFix = 0
      LabelMinutiResponse1.Text = MinutiResponse
      LabelMinutiFix1.Text = MinutiFix
      Exit Sub
    End If

    ' At most one row is read for the organization, contract and priority. The three keys are
    ' passed as parameters in their ToString form.
    StringaSQL = "Select MinutiResponse, MinutiFix"
    StringaSQL += " from ContrattiTipiPriorità"
    StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
    StringaSQL += "   and SIDContratto = @SIDContratto"
    StringaSQL += "   and SIDPriorità = @SIDPriorita"
    Comando = New SqlCommand(StringaSQL, CNLocale)
    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
    Comando.Parameters.AddWithValue("@SIDContratto", SIDContratto.ToString)
    Comando.Parameters.AddWithValue("@SIDPriorita", SIDPriorità.ToString)
    ' A failure here shows no message. The else branch below handles it by switching the priority
    ' to GUID_NULLO.
    Try
      DR = Comando.ExecuteReader
    Catch ex As Exception
      ErroreOpenDR = True
      MessaggioErrore = ex.Message
    End Try

    If Not ErroreOpenDR Then
      With DR
        ' When no row matches, both values fall back to 0, so the labels never keep the minutes of
        ' the previous priority.
        If .HasRows Then
          .Read()
          ' GetInt16 requires both columns to be 16-bit integers. A different column type would
          ' throw here.
          MinutiResponse = .GetInt16(0)
          MinutiFix = .GetInt16(1)
        Else
          MinutiResponse = 0
          MinutiFix = 0
        End If
        .Close()
      End With
      DR = Nothing
    Else
      ' On a query failure, an item with the forbidden-priority image and the GUID_NULLO tag is
      ' added, and the combo is disabled. SIDPriorità then holds GUID_NULLO and the user can no
      ' longer change it.
      Dim ImageControlItem As New ImageControls.ImageControlItem
      ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_PRIORITA_VIETATA)
      SIDPriorità = GUID_NULLO
      ImageControlItem.Text = SIDPriorità.ToString
      ImageControlItem.Tag = SIDPriorità
      ImageComboTipiPriorità.AddItem(ImageControlItem)
      ImageComboTipiPriorità.Enabled = False
      MinutiResponse = 0
      MinutiFix = 0
    End If
    ' The read path and the failure path both end here, so the labels mirror MinutiResponse and
    ' MinutiFix.
    LabelMinutiResponse1.Text = MinutiResponse
    LabelMinutiFix1.Text = MinutiFix
    '-------------------------------------------------------------------
    ' FINE OTTIENE I DATI DI RESPONSE E FIX DALLA PRIORITA'
    '-------------------------------------------------------------------

    CNLocale.Close()
  End Sub

  ''' <summary>
  ''' Stores the selected coverage key and hands it, together with SIDOrganizzazione and
  ''' SIDContratto, to DisegnaGrafico. SIDContratto is not re-read from the contract combo here; it
  ''' holds whatever value was last assigned, for example by the priority handler.
  ''' </summary>
  Private Sub ImageComboTipiCopertura_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipiCopertura.SelectedIndexChanged
    If FinestraInCaricamento Then Exit Sub

    SIDCopertura = ImageComboTipiCopertura.SelectedItem.Tag
    DisegnaGrafico(SIDOrganizzazione, SIDContratto, SIDCopertura)
  End Sub

  Private Sub ImageComboCentriSubSubCosto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboCentriSubSubCosto.SelectedIndexChanged
    If FinestraInCaricamento Then Exit Sub

    SIDCentroSubSubCosto = ImageComboCentriSubSubCosto.SelectedItem.Tag
  End Sub

  ''' <summary>
  ''' Keeps the warranty months between 0 and 255. For "300" the message appears and the text
  ''' becomes "255"; that assignment re-runs this handler once with a valid value, and
  ''' DurataGaranziaMesi ends at 255. For "-5" the text becomes "0". Val reads only the leading
  ''' number, so "12abc" gives 12.
  ''' </summary>
  Private Sub TextBoxDurataGaranziaMesi_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDurataGaranziaMesi.TextChanged
    If FinestraInCaricamento Then Exit Sub

    '-------------------------------------------------------------------
    ' Modifica 09/10/2013
    '-------------------------------------------------------------------
    If Val(TextBoxDurataGaranziaMesi.Text) > 255 Then
      MsgBox(My.Resources.La_durata_della_garanzia_non_può_superare_i_255_mesi, MsgBoxStyle.Critical, My.Resources.Attenzione)
      TextBoxDurataGaranziaMesi.Text = 255
    End If
    If Val(TextBoxDurataGaranziaMesi.Text) < 0 Then
      MsgBox(My.Resources.La_durata_della_garanzia_non_può_essere_inferiore_a_zero, MsgBoxStyle.Critical, My.Resources.Attenzione)
      TextBoxDurataGaranziaMesi.Text = 0
    End If
    DurataGaranziaMesi = Abs(Val(TextBoxDurataGaranziaMesi.Text))
    '-------------------------------------------------------------------
    ' Fine Modifica 09/10/2013
    '-------------------------------------------------------------------
  End Sub

  ''' <summary>
  ''' The expiry is recomputed from the stored months and DataDecorrenzaGaranzia only when focus
  ''' leaves the box, not on every keystroke that updates DurataGaranziaMesi.
  ''' </summary>
  Private Sub TextBoxDurataGaranziaMesi_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDurataGaranziaMesi.LostFocus
    If FinestraInCaricamento Then Exit Sub

    '-------------------------------------------------------------------
    ' Modifica 18/09/2013
    '-------------------------------------------------------------------
    MostraScadenzaGaranzia(DurataGaranziaMesi, DataDecorrenzaGaranzia, True)
    '-------------------------------------------------------------------
    ' Fine modifica 18/09/2013
    '-------------------------------------------------------------------
  End Sub

  ''' <summary>
  ''' The field receives the upper-cased name, while the text box keeps what the user typed.
  ''' </summary>
  Private Sub TextBoxNomeNetBIOS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeNetBIOS.TextChanged
    If FinestraInCaricamento Then Exit Sub

    NomeNetBIOSInterno = UCase(Trim(TextBoxNomeNetBIOS.Text))
  End Sub

  Private Sub TextBoxNumeroBolla_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNumeroBolla.TextChanged
    If FinestraInCaricamento Then Exit Sub

    NumeroBolla = Trim(TextBoxNumeroBolla.Text)
  End Sub

  Private Sub ImageComboFornitori_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFornitori.SelectedIndexChanged
    If FinestraInCaricamento Then Exit Sub

    SIDFornitore = ImageComboFornitori.SelectedItem.Tag
  End Sub

  Private Sub CheckBoxAttivaAggiornamentoAutomatico_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxAttivaAggiornamentoAutomatico.CheckedChanged
    If FinestraInCaricamento Then Exit Sub

    AttivaAggiornamentoAutomatico = CheckBoxAttivaAggiornamentoAutomatico.Checked
  End Sub

  Private Sub TextBoxMatricola_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxMatricola.TextChanged
    If FinestraInCaricamento Then Exit Sub

    Matricola = Trim(TextBoxMatricola.Text)
  End Sub

  Private Sub TextBoxSerialNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSerialNumber.TextChanged
    If FinestraInCaricamento Then Exit Sub

    SerialNumber = Trim(TextBoxSerialNumber.Text)
  End Sub

  Private Sub CheckBoxAttivaAssistenzaHardware_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxAttivaAssistenzaHardware.CheckedChanged
    If FinestraInCaricamento Then Exit Sub

    AttivaAssistenzaHardware = CheckBoxAttivaAssistenzaHardware.Checked
  End Sub

  Private Sub TextBoxPasswordBIOS_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxPasswordBIOS.TextChanged
    If FinestraInCaricamento Then Exit Sub

    PasswordBIOS = Trim(TextBoxPasswordBIOS.Text)
  End Sub

  ''' <summary>
  ''' This handler only trims. The LostFocus handler below upper-cases the box text, and that
  ''' rewrite re-enters this handler, so IndirizzoMACInterno also ends up upper-case.
  ''' </summary>
  Private Sub TextBoxIndirizzoMAC_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoMAC.TextChanged
    If FinestraInCaricamento Then Exit Sub

    IndirizzoMACInterno = Trim(TextBoxIndirizzoMAC.Text)
  End Sub

  Private Sub TextBoxIndirizzoIP_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoIP.TextChanged
    If FinestraInCaricamento Then Exit Sub

    IndirizzoIP = Trim(TextBoxIndirizzoIP.Text)
  End Sub

  ''' <summary>
  ''' On focus the box shows the raw number without group separators, so it can be edited. Setting
  ''' Text runs TextBoxRAM_TextChanged, which parses the value back to the same RAM.
  ''' </summary>
  Private Sub TextBoxRAM_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRAM.GotFocus
    TextBoxRAM.Text = RAM
  End Sub

  Private Sub TextBoxRAM_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRAM.LostFocus
    ' The "#,###" format inserts the group separator of the current culture, so 2048 becomes
    ' "2,048" or "2.048". A RAM of 0 formats as an empty string, which the TextChanged handler
    ' reads back as 0.
    TextBoxRAM.Text = Format(RAM, "#,###")
  End Sub


  Private Sub TextBoxRAM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxRAM.TextChanged
    If FinestraInCaricamento Then Exit Sub

    ' Both "," and "." are stripped before Val, so either separator style round-trips: "2.048" and
    ' "2,048" both become "2048", giving RAM 2048. Val on its own would give 2.048 and 2.
    RAM = Val(TogliCaratteriDaStringa(TextBoxRAM.Text, ",."))
  End Sub

  Private Sub TextBoxNumeroCPU_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNumeroCPU.TextChanged
    If FinestraInCaricamento Then Exit Sub

    ' Val returns 0 for empty or non-numeric text, so clearing the box sets NumeroCPU to 0.
    NumeroCPU = Val(TextBoxNumeroCPU.Text)
  End Sub

  Private Sub TextBoxTipoCPU_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTipoCPU.TextChanged
    If FinestraInCaricamento Then Exit Sub

    TipoCPU = Trim(TextBoxTipoCPU.Text)
  End Sub

  ''' <summary>
  ''' Follows the same edit-raw, show-formatted cycle as the RAM box, using VelocitàCPU.
  ''' </summary>
  Private Sub TextBoxVelocitàCPU_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVelocitàCPU.GotFocus
    TextBoxVelocitàCPU.Text = VelocitàCPU
  End Sub

  Private Sub TextBoxVelocitàCPU_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVelocitàCPU.LostFocus
    TextBoxVelocitàCPU.Text = Format(VelocitàCPU, "#,###")
  End Sub


  Private Sub TextBoxVelocitàCPU_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVelocitàCPU.TextChanged
    If FinestraInCaricamento Then Exit Sub

    VelocitàCPU = Val(TogliCaratteriDaStringa(TextBoxVelocitàCPU.Text, ",."))
  End Sub

  Private Sub TextBoxDominioWorkgroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkgroup.TextChanged
    If FinestraInCaricamento Then Exit Sub

    DominioWorkgroupInterno = UCase(Trim(TextBoxDominioWorkgroup.Text))
  End Sub

  Private Sub TextBoxNomeSistemaOperativo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNomeSistemaOperativo.TextChanged
    If FinestraInCaricamento Then Exit Sub

    NomeSistemaOperativo = Trim(TextBoxNomeSistemaOperativo.Text)
  End Sub

  Private Sub TextBoxVersioneSistemaOperativo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVersioneSistemaOperativo.TextChanged
    If FinestraInCaricamento Then Exit Sub

    VersioneSistemaOperativo = Trim(TextBoxVersioneSistemaOperativo.Text)
  End Sub

  Private Sub TextBoxServicePackSistemaOperativo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxServicePackSistemaOperativo.TextChanged
    If FinestraInCaricamento Then Exit Sub

    ServicePackSistemaOperativo = Trim(TextBoxServicePackSistemaOperativo.Text)
  End Sub

  Private Sub TextBoxLinguaSistemaOperativo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxLinguaSistemaOperativo.TextChanged
    If FinestraInCaricamento Then Exit Sub

    LinguaSistemaOperativo = Trim(TextBoxLinguaSistemaOperativo.Text)
  End Sub

  Private Sub TextBoxDescrizioneHardware_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneHardware.TextChanged
    If FinestraInCaricamento Then Exit Sub

    DescrizioneHardware = Trim(TextBoxDescrizioneHardware.Text)
  End Sub

  ''' <summary>
  ''' On leaving the box, only the part before the first dot is kept, in upper case: "sede.locale"
  ''' becomes "SEDE". The rewrite re-runs TextBoxDominioWorkgroup_TextChanged, so
  ''' DominioWorkgroupInterno receives the same value unless the form is loading.
  ''' </summary>
  Private Sub TextBoxDominioWorkgroup_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkgroup.LostFocus
    TextBoxDominioWorkgroup.Text = ConvertiADominioNetBIOS(Trim(TextBoxDominioWorkgroup.Text))
  End Sub

  Private Sub TextBoxIndirizzoMAC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzoMAC.LostFocus
    TextBoxIndirizzoMAC.Text = UCase(Trim(TextBoxIndirizzoMAC.Text))
  End Sub

  ''' <summary>
  ''' Copies characters up to, but not including, the first "." and upper-cases the result. An empty
  ''' string, or one that starts with ".", gives "". A string without dots comes back whole in upper
  ''' case.
  ''' </summary>
  Public Function ConvertiADominioNetBIOS(ByVal StringaDominio As String) As String
    Dim Risultato As String
    Dim i As Integer

    Risultato = ""
    For i = 1 To Len(StringaDominio)
      If Mid(StringaDominio, i, 1) = "." Then Exit For
      Risultato += Mid(StringaDominio, i, 1)
    Next
    ConvertiADominioNetBIOS = UCase(Risultato)
  End Function

  ''' <summary>
  ''' Builds a copy of Stringa without any character that appears in CaratteriDaTogliere, comparing
  ''' one character at a time with Mid. For example, "1,024" with ",." gives "1024". An empty
  ''' CaratteriDaTogliere returns Stringa unchanged.
  ''' </summary>
  Public Function TogliCaratteriDaStringa(ByVal Stringa As String, ByVal CaratteriDaTogliere As String) As String
    Dim Risultato As String
    Dim CarattereLetturaStringa As String
    Dim ControlloCarattere As Boolean
    Dim i, Ii As Integer

    Risultato = ""
    For i = 1 To Len(Stringa)
      CarattereLetturaStringa = Mid(Stringa, i, 1)
      ControlloCarattere = False
      For Ii = 1 To Len(CaratteriDaTogliere)
        ' The inner loop keeps scanning after a match. ControlloCarattere only records whether any
        ' removable character matched.
        If CarattereLetturaStringa = Mid(CaratteriDaTogliere, Ii, 1) Then ControlloCarattere = True
      Next
      If Not ControlloCarattere Then Risultato += CarattereLetturaStringa
    Next
    TogliCaratteriDaStringa = Risultato
  End Function

  Private Sub TextBoxNote_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNote.TextChanged
    If FinestraInCaricamento Then Exit Sub

    Note = Trim(TextBoxNote.Text)
  End Sub

  Private Sub TextBoxVersioneBIOS_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxVersioneBIOS.TextChanged
    If FinestraInCaricamento Then Exit Sub

    VersioneBIOS = Trim(TextBoxVersioneBIOS.Text)
  End Sub

  ''' <summary>
  ''' When the typed text exceeds Maximum, this handler only warns; it does not change the value.
  ''' </summary>
  Private Sub UpDownNumeroOggettiDaCreare_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownNumeroOggettiDaCreare.LostFocus
    If Val(UpDownNumeroOggettiDaCreare.Text) > UpDownNumeroOggettiDaCreare.Maximum Then
      MsgBox(My.Resources.Il_numero_massimo_di_oggetti_creabili_è + " " + CStr(UpDownNumeroOggettiDaCreare.Maximum) + ". " + _
             My.Resources.È_possibile_aumentare_il_numero_massimo_di_oggetti_creabili_dal_form_Opzioni_scheda_Avanzate, _
             MsgBoxStyle.Critical, _
             My.Resources.Attenzione)
    End If
  End Sub


  ''' <summary>
  ''' Exactly one object enables the fields that identify a single item. Any other count disables
  ''' them and clears them.
  ''' </summary>
  Private Sub UpDownNumeroOggettiDaCreare_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownNumeroOggettiDaCreare.ValueChanged
    If UpDownNumeroOggettiDaCreare.Value = 1 Then
      TextBoxNomeNetBIOS.Enabled = True
      TextBoxIndirizzoMAC.Enabled = True
      TextBoxIndirizzoIP.Enabled = True
      TextBoxMatricola.Enabled = True
      TextBoxSerialNumber.Enabled = True
    Else
      TextBoxNomeNetBIOS.Enabled = False
      TextBoxIndirizzoMAC.Enabled = False
      TextBoxIndirizzoIP.Enabled = False
      TextBoxMatricola.Enabled = False
      TextBoxSerialNumber.Enabled = False

      ' Clearing the text fires each box's TextChanged handler, but those handlers exit while
      ' FinestraInCaricamento is True. The backing fields are therefore also blanked directly
      ' below; without those lines, a count change made during loading would leave the old values
      ' in place.
      TextBoxNomeNetBIOS.Text = ""
      TextBoxIndirizzoMAC.Text = ""
      TextBoxIndirizzoIP.Text = ""
      TextBoxMatricola.Text = ""
      TextBoxSerialNumber.Text = ""

      NomeNetBIOSInterno = ""
      IndirizzoMACInterno = ""
      IndirizzoIPInterno = ""
      Matricola = ""
      SerialNumber = ""
    End If
  End Sub

  ''' <summary>
  ''' The Load event of the type combo has no effect.
  ''' </summary>
  Private Sub ImageComboTipiHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiHardware.Load

  End Sub

  ''' <summary>
  ''' Rebuilds the producer combo for the selected hardware type and resets the model combo. Both
  ''' dependent combos are cleared first, so producers or models of the previous type never remain.
  ''' </summary>
  Private Sub ImageComboTipiHardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiHardware.SelectedIndexChanged
    Dim Errore As Boolean
    Dim IndiceTemp As Integer
    Dim ImageControlItem As ImageControls.ImageControlItem
    Dim SIDProduttoreLetto As Guid

    Dim CNLocale As SqlConnection
    Dim Comando As SqlCommand
    Dim DR As SqlDataReader = Nothing
    Dim ErroreOpenDR As Boolean
    Dim MessaggioErrore As String


    If FinestraInCaricamento Then Exit Sub

    SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag
    ImageComboProduttoriHardware.Clear()
    ImageComboModelliHardware.Clear()
    ImageComboProduttoriHardware.Enabled = True

    '-----------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------
    ' OTTIENE IL PRODUTTORE DEL HARDWARE
    '-----------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------
    If SIDTipoHardware = GUID_SISTEMA Then
      ImageControlItem = New ImageControls.ImageControlItem
      ImageControlItem.Image = ImageComboTipiHardware.SelectedItem.Image
      ImageControlItem.Text = My.Resources.Produttore_non_definito
      ImageControlItem.Tag = GUID_SISTEMA
      ImageComboProduttoriHardware.AddItem(ImageControlItem)

      ImageComboProduttoriHardware.SelectedIndex = 0
      SIDProduttoreHardware = GUID_SISTEMA

      Exit Sub
    End If
    '-----------------------------------------------------------------------------------------------------------

    CNLocale = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
    Errore = False
    Try
      CNLocale.Open()
    Catch ex As Exception
      Errore = True
      MessaggioErrore = ex.Message
    End Try
    ' On a connection failure, both dependent combos are disabled and their keys set to
    ' GUID_NULLO. SIDTipoHardware keeps the newly selected type.
    If Errore Then
      MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
      ImageComboProduttoriHardware.Enabled = False
      ImageComboModelliHardware.Enabled = False
      SIDProduttoreHardware = GUID_NULLO
      SIDModelloHardware = GUID_NULLO
      Exit Sub
    End If

    StringaSQL = "Select SIDProduttoreHardware, DescrizioneProduttore"
    StringaSQL += " from ProduttoriHardware"
    StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
    StringaSQL += "   and SIDTipoHardware = @SIDTipoHardware"
    ' Producers are listed alphabetically by description, and every item reuses the image of the
    ' selected type.
    StringaSQL += " order by DescrizioneProduttore"
    Comando = New SqlCommand(StringaSQL, CNLocale)
    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
    Comando.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware.ToString)
    Try
      DR = Comando.ExecuteReader
    Catch ex As Exception
      ErroreOpenDR = True
      MessaggioErrore = ex.Message
    End Try

    If Not ErroreOpenDR Then
      With DR
        If .HasRows Then

          Do While .Read
            SIDProduttoreLetto = .GetGuid(0)
            DescrizioneProduttore = Trim(.GetString(1))

            ImageControlItem = New ImageControls.ImageControlItem
            ImageControlItem.Image = ImageComboTipiHardware.SelectedItem.Image
            ImageControlItem.Text = DescrizioneProduttore
            ImageControlItem.Tag = SIDProduttoreLetto
            ImageComboProduttoriHardware.AddItem(ImageControlItem)

            ' The index is set to 0 on every pass, so once the loop ends the first producer in
            ' alphabetical order is selected, and SIDProduttoreHardware is read from it. If
            ' selecting raises the producer handler, models are loaded for that first producer.
            ImageComboProduttoriHardware.SelectedIndex = 0
          Loop
          SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag

        Else

          ' When the type has no producers, both dependent combos are disabled and their keys set
          ' to GUID_NULLO. The model combo stays empty because it was cleared above.
          ImageComboProduttoriHardware.Enabled = False
          ImageComboModelliHardware.Enabled = False

          SIDProduttoreHardware = GUID_NULLO
          SIDModelloHardware = GUID_NULLO

        End If
        .Close()
      End With
      DR = Nothing
    Else
      ' A query failure rolls the three keys back to the ...Iniziale values and reselects the
      ' initial type. FinestraInCaricamento is True around that loop, so the reselection does not
      ' re-enter this handler.
      SIDTipoHardware = SIDTipoHardwareIniziale
      SIDProduttoreHardware = SIDProduttoreHardwareIniziale
      SIDModelloHardware = SIDModelloHardwareIniziale

      FinestraInCaricamento = True
      For IndiceTemp = 0 To ImageComboTipiHardware.Items.Count - 1
        If ImageComboTipiHardware.Items(IndiceTemp).Tag.ToString = SIDTipoHardware.ToString Then
          ImageComboTipiHardware.SelectedIndex = IndiceTemp
        End If
      Next
      FinestraInCaricamento = False

      ' A single access-denied item tagged with the restored producer key is shown, and the type
      ' and producer combos are locked.
      ImageControlItem = New ImageControls.ImageControlItem
      ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
      ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
      ImageControlItem.Tag = SIDProduttoreHardware
      ImageComboProduttoriHardware.AddItem(ImageControlItem)

      ImageComboProduttoriHardware.SelectedIndex = 0

      ImageComboTipiHardware.Enabled = False
      ImageComboProduttoriHardware.Enabled = False
    End If
    CNLocale.Close()
    '-----------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------
    ' FINE OTTIENE IL PRODUTTORE DEL HARDWARE
    '-----------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------

  End Sub

  Private Sub ImageComboProduttoriHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboProduttoriHardware.Load

  End Sub

  ' 22/03/2012
  Private Sub ImageComboProduttoriHardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboProduttoriHardware.SelectedIndexChanged
    ' Rebuilds the model combo for the selected type and producer, in the same pattern as the
    ' producer fill in the type handler.
    Dim Errore As Boolean
    Dim IndiceTemp As Integer
    Dim ImageControlItem As ImageControls.ImageControlItem
    Dim SIDModelloLetto As Guid


    Dim CNLocale As SqlConnection
    Dim Comando As SqlCommand
    Dim DR As SqlDataReader = Nothing
    Dim ErroreOpenDR As Boolean
    Dim MessaggioErrore As String

    If FinestraInCaricamento Then Exit Sub

    ' Both keys are re-read from the combos rather than taken from the fields, so the query
    ' matches what is shown even when the producer was selected by code.
    SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag
    SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag
    ImageComboModelliHardware.Clear()
    ImageComboModelliHardware.Enabled = True

    '-----------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------
    ' OTTIENE IL MODELLO DEL HARDWARE
    '-----------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------
    'se è dif. da Sistema attiva la scelta dati del Modello 
    If SIDProduttoreHardware = GUID_SISTEMA Then
      ImageControlItem = New ImageControls.ImageControlItem
      ImageControlItem.Image = ImageComboTipiHardware.SelectedItem.Image
      ImageControlItem.Text = My.Resources.Modello_non_definito
      ImageControlItem.Tag = GUID_SISTEMA
      ImageComboModelliHardware.AddItem(ImageControlItem)

      ImageComboModelliHardware.SelectedIndex = 0
      SIDModelloHardware = GUID_SISTEMA

      Exit Sub

      'nel caso di altri Produttori da sistema apre la scelta Modello
    Else
      CNLocale = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
      Errore = False
      Try
        CNLocale.Open()
      Catch ex As Exception
        Errore = True
        MessaggioErrore = ex.Message
      End Try
      ' Unlike the type handler, a connection failure here shows no message. The model combo is
      ' only disabled, and SIDModelloHardware is set to GUID_NULLO.
      If Errore Then
        ImageComboModelliHardware.Enabled = False
        SIDModelloHardware = GUID_NULLO
        Exit Sub
      End If

      StringaSQL = "Select SIDModelloHardware, DescrizioneModello"
      StringaSQL += " from ModelliHardware"
      StringaSQL += " where SIDOrganizzazione = @SIDOrganizzazione"
      StringaSQL += "   and SIDTipoHardware = @SIDTipoHardware"
      StringaSQL += "   and SIDProduttoreHardware = @SIDProduttoreHardware"
      StringaSQL += " order by DescrizioneModello"
      Comando = New SqlCommand(StringaSQL, CNLocale)
      Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
      Comando.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware.ToString)
      Comando.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware.ToString)

      Try
        DR = Comando.ExecuteReader
      Catch ex As Exception
        ErroreOpenDR = True
        MessaggioErrore = ex.Message
      End Try

      If Not ErroreOpenDR Then
        With DR
          If .HasRows Then

            ' Models are sorted by description, and the first one ends up selected.
            ' SIDModelloHardware is then read from that first model.
            Do While .Read
              SIDModelloLetto = .GetGuid(0)
              DescrizioneModello = Trim(.GetString(1))

              ImageControlItem = New ImageControls.ImageControlItem
              ImageControlItem.Image = ImageComboTipiHardware.SelectedItem.Image
              ImageControlItem.Text = DescrizioneModello
              ImageControlItem.Tag = SIDModelloLetto
              ImageComboModelliHardware.AddItem(ImageControlItem)

              ImageComboModelliHardware.SelectedIndex = 0
            Loop
            SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag
          Else

            ' When no model exists, the combo is disabled and the key is set to GUID_NULLO.
            ImageComboModelliHardware.Enabled = False
            SIDModelloHardware = GUID_NULLO

          End If
          .Close()
        End With
        DR = Nothing
      Else
        ' On a query failure the initial keys are restored. FinestraInCaricamento stays True until
        ' all three combos have been rebuilt, so neither the type handler nor this handler runs
        ' during the rebuild.
        SIDTipoHardware = SIDTipoHardwareIniziale

        SIDProduttoreHardware = SIDProduttoreHardwareIniziale
        SIDModelloHardware = SIDModelloHardwareIniziale

        FinestraInCaricamento = True
        For IndiceTemp = 0 To ImageComboTipiHardware.Items.Count - 1
          If ImageComboTipiHardware.Items(IndiceTemp).Tag.ToString = SIDTipoHardware.ToString Then
            ImageComboTipiHardware.SelectedIndex = IndiceTemp
          End If
        Next

        ' The producer combo must be cleared here before its access-denied item is added, whereas
        ' the model combo was already cleared at the start.
        ImageComboProduttoriHardware.Clear()
        ImageControlItem = New ImageControls.ImageControlItem
        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
        ImageControlItem.Tag = SIDProduttoreHardware
        ImageComboProduttoriHardware.AddItem(ImageControlItem)

        ImageComboProduttoriHardware.SelectedIndex = 0

        ImageControlItem = New ImageControls.ImageControlItem
        ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
        ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
        ImageControlItem.Tag = SIDModelloHardware
        ImageComboModelliHardware.AddItem(ImageControlItem)

        ImageComboModelliHardware.SelectedIndex = 0

        ' All three combos end up disabled, each showing only its access-denied item and its
        ' restored key.
        ImageComboTipiHardware.Enabled = False
        ImageComboProduttoriHardware.Enabled = False
        ImageComboModelliHardware.Enabled = False
        FinestraInCaricamento = False
      End If
      CNLocale.Close()
    End If
    '-----------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------
    ' FINE OTTIENE IL MODELLO DEL HARDWARE
    '-----------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------

  End Sub


  ''' <summary>
  ''' The Load event of the cost-centre combo has no effect.
  ''' </summary>
  Private Sub ImageComboCentriCosto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboCentriCosto.Load

  End Sub


End Class
