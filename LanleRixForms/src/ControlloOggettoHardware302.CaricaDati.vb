' Loads one hardware item into the user control. It stores the caller's location and item GUIDs,
' loads the remote-controls child, opens a SqlConnection and reads one Hardware row. The 65
' columns of that row are copied by position into fields and then into text boxes, checkboxes and
' calendar controls. Three lookup queries on the same open connection fetch the type, manufacturer
' and model descriptions, which are joined into StringaHardwareEstesa. Once the connection is
' closed, CaricaControlli runs and the document list is loaded whatever happened before, and
' FinestraInCaricamento stays True for the whole sequence.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni.FunzioniComuni

Partial Public Class ControlloOggettoHardware302
  Inherits System.Windows.Forms.UserControl

#Region "Metodi"

#Region "Metodi di caricamento iniziali"

  ''' <summary>
  ''' Returns True only when the Hardware row matching organisation, workstation and item was found
  ''' and read to the end. It returns False when the connection or the main query fails, or when no
  ''' row matches. The location GUIDs above workstation are stored but the query filters only on
  ''' organisation, workstation and item.
  ''' </summary>
  Public Overloads Function CaricaDati(ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal ConnectionTimeOut As Short, _
                                       ByVal VersioneDatabase As Version, _
                                       ByVal Organizzazione As Guid, _
                                       ByVal Area As Guid, _
                                       ByVal Sito As Guid, _
                                       ByVal Building As Guid, _
                                       ByVal Piano As Guid, _
                                       ByVal Room As Guid, _
                                       ByVal Postazione As Guid, _
                                       ByVal Hardware As Guid) As Boolean

    ' Column position into the reader; it rises by one after each field, so the read order must
    ' match the SELECT list exactly.
    Dim Indice As Integer

    ' Set only at the end of a successful row read, so every early exit leaves it False.
    Dim FunzioneEseguita As Boolean = False

    Dim Connessione As SqlConnection
    Dim Comando As SqlCommand

    ' Reused for the main query and for each of the three description lookups, each of which is
    ' closed before the next one is run.
    Dim DatiExtra As SqlDataReader

    ' Set only when Open fails; it skips all queries, the progress panel and CaricaControlli, but
    ' not the document list load.
    Dim ErroreGenerico As Boolean
    Dim ErroreSQL As Boolean

    Dim DescrizioneErrore As String = ""

    ' Marks the "row not found" case so the description lookups and the extended string are
    ' skipped after the user has been warned.
    Dim IncrementoNumeroProblemi As Boolean = False

    ' ***
    ' *** Inizializzo le variabili del controllo
    ' ***
    Call InizializzaControllo(NomeServer,
                              NomeDataBase,
                              ConnectionTimeOut)

    ' ***
    ' *** Imposto la finestra in fase di caricamento dati
    ' ***
    FinestraInCaricamento = True

    ' ***
    ' *** Carico i valori passati come proprietà
    ' ***
    SIDOrganizzazione_internal = Organizzazione

    ' These fields must be set before the child control and the queries below, which read the
    ' _internal copies rather than the parameters.
    SIDArea_internal = Area
    SIDSito_internal = Sito
    SIDBuilding_internal = Building
    SIDPiano_internal = Piano
    SIDRoom_internal = Room
    SIDPostazione_internal = Postazione
    SIDHardware_internal = Hardware

    ' ***
    ' *** Carico i dati nel controllo remoti
    ' ***
    Call ControlloControlliRemoti.CaricaDati(NomeServer_internal,
                                             NomeDataBase_internal,
                                             ConnectionTimeOut_internal,
                                             SIDOrganizzazione_internal,
                                             SIDHardware_internal)

    ' ***
    ' *** Abilito i controlli 
    ' ***
    ImageComboTipiHardware.Enabled = True
    ' All combos are enabled here first so that the inheritance check further down alone decides
    ' whether the three cost-centre combos end up disabled.
    ImageComboProduttoriHardware.Enabled = True
    ImageComboModelliHardware.Enabled = True
    ImageComboFornitori.Enabled = True
    ImageComboGruppiSupporto.Enabled = True
    ImageComboContratti.Enabled = True
    ImageComboTipiPriorità.Enabled = True
    ImageComboTipiCopertura.Enabled = True
    ImageComboCentriCosto.Enabled = True
    ImageComboCentriSubCosto.Enabled = True
    ImageComboCentriSubSubCosto.Enabled = True
    ImageComboTipiFlag1Hardware.Enabled = True
    ImageComboTipiFlag2Hardware.Enabled = True
    ImageComboTipiFlag3Hardware.Enabled = True

    ' ***
    ' *** Connessione al database
    ' ***
    Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal,
                                                                        NomeDataBase_internal))

    ' A failed Open is caught here and its message kept; no dialog is shown for this case, because
    ' the MsgBox further down lies inside the connected branch.
    Try
      Connessione.Open()
    Catch ex As Exception
      ' ***
      ' *** Errore di connessione
      ' ***
      ErroreGenerico = True
      DescrizioneErrore = ex.Message
    End Try

    ' While loading, the progress panel replaces the description and the tab control; the same
    ' controls are swapped back after CaricaControlli.
    If ErroreGenerico = False Then

      ' ***
      ' *** Abilito la progressbar di caricamento
      ' ***
      PanelProgressBar.Visible = True

      LabelDescrizioneHardware.Visible = False
      TextBoxDescrizioneHardware.Visible = False

      TabControlHardware.Visible = False

      ' The progress bar moves only to 1 here and to 2 after the row is read.
      ProgressBarCaricamentoControlli.Value = 1

      ' ***
      ' *** Estraggo gli attributi dell'oggetto Hardware
      ' ***
      StringaSQL = "Select DescrizioneHardware, NomeNetBIOS, AttivaAggiornamentoAutomatico, "
      ' The columns are read back by index below, so adding, removing or reordering a name here
      ' requires the same change in the read sequence; PUK is index 64.
      StringaSQL &= " DataUltimoAggiornamentoAutomatico, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
      StringaSQL &= " DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo,"
      StringaSQL &= " ServicePackSistemaOperativo, LinguaSistemaOperativo,"
      StringaSQL &= " VersioneBIOS, DataBIOS, PasswordBIOS, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6,"
      StringaSQL &= " RAM, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU,"
      StringaSQL &= " DataUltimaLogin, LoginUtente, NomeUtente,"
      StringaSQL &= " NumeroBolla, DataBolla, AttivaAssistenzaHardware,"
      StringaSQL &= " Matricola, SerialNumber, DurataGaranziaMesi, DataDecorrenzaGaranzia,"
      StringaSQL &= " DataModifica, suser_sname(Hardware.SIDOperatoreModifica) as DescrizioneOperatoreModifica,"
      StringaSQL &= " EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario, SIDPostazioneProprietario,"
      StringaSQL &= " SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
      StringaSQL &= " SIDFornitore, SIDGruppoSupporto, SIDContratto, SIDPriorità, SIDCopertura, Note,"
      StringaSQL &= " MatricolaRilevata, SerialNumberRilevato, UUID, UUIDRilevato,"
      StringaSQL &= " DataCreazione, suser_sname(Hardware.SIDOperatoreCreazione) as DescrizioneOperatoreCreazione,"
      StringaSQL &= " DescrizioneProduttoreRilevata, DescrizioneModelloRilevata,"
      StringaSQL &= " SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware,"
      StringaSQL &= " IMEI, MSISDN, PUK"
      StringaSQL &= " from Hardware"
      ' GUIDs are formatted with ToString and quoted, so the match is on their standard
      ' 36-character text form.
      StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
      StringaSQL &= "   and SIDPostazione = '" & SIDPostazione_internal.ToString & "'"
      StringaSQL &= "   and SIDHardware = '" & SIDHardware_internal.ToString & "'"

      Comando = New SqlCommand(StringaSQL, Connessione)

      Try
        ' On failure only ErroreSQL and the message are set; the reader is not used afterwards,
        ' and the error is reported by the MsgBox in the Else branch below.
        DatiExtra = Comando.ExecuteReader
      Catch ex As Exception
        ' ***
        ' *** Errore di SQL
        ' ***
        ErroreSQL = True
        DescrizioneErrore = ex.Message
      End Try

      If ErroreSQL = False Then
        With DatiExtra
          ' Only the first row is read; the three-key filter is expected to match at most one
          ' item.
          If .HasRows = True Then
            ' ***
            ' *** Leggo i dati dell'oggetto Hardware
            ' ***
            .Read()

            ' Indexes run from 0 (DescrizioneHardware) up to 64 (PUK). For example, DataBIOS is
            ' index 13 and UUID is 50.
            Indice = 0

            DescrizioneHardware = Trim(.GetString(Indice))
            Indice += 1
            NomeNetBIOSInterno = Trim(.GetString(Indice))
            Indice += 1
            AttivaAggiornamentoAutomatico = .GetBoolean(Indice)
            Indice += 1
            Try
              ' GetDateTime throws on a NULL column, so the catch turns a missing date into
              ' DATA_DUMMY, which the display code below tests for.
              DataUltimoAggiornamentoAutomatico = .GetDateTime(Indice)
            Catch ex As Exception
              DataUltimoAggiornamentoAutomatico = DATA_DUMMY
            End Try
            Indice += 1
            SIDTipoHardware = .GetGuid(Indice)
            Indice += 1
            SIDProduttoreHardware = .GetGuid(Indice)
            Indice += 1
            SIDModelloHardware = .GetGuid(Indice)
            Indice += 1
            DominioWorkgroupInterno = Trim(.GetString(Indice))
            Indice += 1
            NomeSistemaOperativo = Trim(.GetString(Indice))
            Indice += 1
            VersioneSistemaOperativo = Trim(.GetString(Indice))
            Indice += 1
            ServicePackSistemaOperativo = Trim(.GetString(Indice))
            Indice += 1
            LinguaSistemaOperativo = Trim(.GetString(Indice))
            Indice += 1
            VersioneBIOS = Trim(.GetString(Indice))
            Indice += 1
            Try
              DataBIOS = .GetDateTime(Indice)
            Catch ex As Exception
              DataBIOS = DATA_DUMMY
            End Try
            Indice += 1
            PasswordBIOS = Trim(.GetString(Indice))
            Indice += 1
            IndirizzoMACInterno = Trim(.GetString(Indice))
            Indice += 1
            IndirizzoIPv4 = Trim(.GetString(Indice))
            Indice += 1
            IndirizzoIPv6 = Trim(.GetString(Indice))
            Indice += 1
            ' RAM is read as 64-bit and the CPU counts as 16-bit. A column whose SQL type differs
            ' would make these typed getters throw, and the row read has no catch around it.
            RAM = .GetInt64(Indice)
            Indice += 1
            NumeroCPU = .GetInt16(Indice)
            Indice += 1
            NumeroCore = .GetInt16(Indice)
            Indice += 1
            NumeroVCPU = .GetInt16(Indice)
            Indice += 1
            TipoCPU = Trim(.GetString(Indice))
            Indice += 1
            VelocitàCPU = .GetInt16(Indice)
            Indice += 1
            Try
              DataUltimaLogin = .GetDateTime(Indice)
            Catch ex As Exception
              DataUltimaLogin = DATA_DUMMY
            End Try
            Indice += 1
            Try
              LoginUtente = Trim(.GetString(Indice))
            Catch ex As Exception
              ' A NULL login is shown as the placeholder text "---\---" rather than an empty box.
              LoginUtente = "---\---"
            End Try
            Indice += 1
            NomeUtente = Trim(.GetString(Indice))
            Indice += 1
            NumeroBolla = Trim(.GetString(Indice))
            Indice += 1
            Try
              DataBolla = .GetDateTime(Indice)
            Catch ex As Exception
              DataBolla = DATA_DUMMY
            End Try
            Indice += 1
            AttivaAssistenzaHardware = .GetBoolean(Indice)
            Indice += 1
            Matricola = Trim(.GetString(Indice))
            Indice += 1
            SerialNumber = Trim(.GetString(Indice))
            Indice += 1
            ' The warranty duration is read as a single byte, so it ranges from 0 to 255 months.
            DurataGaranziaMesi = .GetByte(Indice)
            Indice += 1
            Try
              DataDecorrenzaGaranzia = .GetDateTime(Indice)
            Catch ex As Exception
              DataDecorrenzaGaranzia = DATA_DUMMY
            End Try
            Indice += 1
            ' ***
            ' *** Carico la data di ultima modifica
            ' ***
            Try
              DataModifica = .GetDateTime(Indice)
            Catch ex As Exception
              DataModifica = DATA_DUMMY
            End Try
            Indice += 1
            Try
              DescrizioneOperatoreModifica = Trim(.GetString(Indice))
            Catch ex As Exception
              DescrizioneOperatoreModifica = "---\---"
            End Try
            Indice += 1
            EreditaProprietarioDaPostazione = .GetBoolean(Indice)
            Indice += 1
            EreditaCentriCostoDaProprietario = .GetBoolean(Indice)
            Indice += 1
            SIDPostazioneProprietario = .GetGuid(Indice)
            Indice += 1
            SIDCentroCosto = .GetGuid(Indice)
            Indice += 1
            SIDCentroSubCosto = .GetGuid(Indice)
            Indice += 1
            SIDCentroSubSubCosto = .GetGuid(Indice)
            Indice += 1
            SIDFornitore = .GetGuid(Indice)
            Indice += 1
            SIDGruppoSupporto = .GetGuid(Indice)
            Indice += 1
            SIDContratto = .GetGuid(Indice)
            Indice += 1
            SIDPriorità = .GetGuid(Indice)
            Indice += 1
            SIDCopertura = .GetGuid(Indice)
            Indice += 1
            Note = Trim(.GetString(Indice))
            Indice += 1
            MatricolaRilevata = Trim(.GetString(Indice))
            Indice += 1
            SerialNumberRilevato = Trim(.GetString(Indice))
            Indice += 1
            UUID = .GetGuid(Indice)
            ' The string form is kept beside the Guid so the text version need not be rebuilt
            ' later.
            UUIDStringa = UUID.ToString
            Indice += 1
            UUIDRilevato = .GetGuid(Indice)
            Indice += 1
            Try
              DataCreazione = .GetDateTime(Indice)
            Catch ex As Exception
              ' Creation date uses SqlDateTime.MinValue as its missing-value marker instead of
              ' DATA_DUMMY, and the test at the display step checks against that same value.
              DataCreazione = SqlDateTime.MinValue
            End Try
            Indice += 1
            Try
              DescrizioneOperatoreCreazione = Trim(.GetString(Indice))
            Catch ex As Exception
              DescrizioneOperatoreCreazione = "---\---"
            End Try
            Indice += 1
            DescrizioneProduttoreRilevata = Trim(.GetString(Indice))
            Indice += 1
            DescrizioneModelloRilevata = Trim(.GetString(Indice))
            Indice += 1
            SIDFlag1Hardware = .GetGuid(Indice)
            Indice += 1
            NoteFlag1Hardware = Trim(.GetString(Indice))
            Indice += 1
            SIDFlag2Hardware = .GetGuid(Indice)
            Indice += 1
            NoteFlag2Hardware = Trim(.GetString(Indice))
            Indice += 1
            SIDFlag3Hardware = .GetGuid(Indice)
            Indice += 1
            NoteFlag3Hardware = Trim(.GetString(Indice))
            Indice += 1
            IMEI = Trim(.GetString(Indice))
            Indice += 1
            MSISDN = Trim(.GetString(Indice))
            Indice += 1
            PUK = Trim(.GetString(Indice))

            ' Reaching step 2 means all 65 columns were read without an unhandled exception.
            ProgressBarCaricamentoControlli.Value = 2

            ' ***
            ' *** Abilito o meno il pulsante che verifica i dati rilevati
            ' ***
            If DescrizioneProduttoreRilevata <> "" Or DescrizioneModelloRilevata <> "" Then
              ' The check button is enabled when either detected description is non-empty. For
              ' example, manufacturer "X" with an empty model still enables it.
              ButtonDatiRilevati.Enabled = True
            Else
              ButtonDatiRilevati.Enabled = False
            End If

            ' ***
            ' *** Verifico se l'oggetto Hardware ha degli Accessori e abilito eventualmente il pulsante 
            ' ***
            If ModuloFunzioni.ModelloHardwareConHaAccessori(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware) = True Then
              ' The accessories button depends on the type, manufacturer and model just read,
              ' checked through a helper that receives the connection parameters.
              ButtonAccessori.Enabled = True
            Else
              ButtonAccessori.Enabled = False
            End If

            ' ***
            ' *** Carico i dati nei controlli 
            ' ***
            TextBoxDescrizioneHardware.Text = DescrizioneHardware
            TextBoxNomeNetBIOS.Text = NomeNetBIOSInterno

            ' The two last-update labels are shown only when automatic update is on, but their
            ' text is set below in both cases.
            If AttivaAggiornamentoAutomatico = True Then
              ' ***
              ' *** Automatismo attivato
              ' ***
              CheckBoxAttivaAggiornamentoAutomatico.Checked = True

              LabelDataUltimoAggiornamentoAutomatico2.Visible = True
              LabelDataUltimoAggiornamentoAutomatico1.Visible = True
            Else
              ' ***
              ' *** Automatismo non attivato
              ' ***
              CheckBoxAttivaAggiornamentoAutomatico.Checked = False

              LabelDataUltimoAggiornamentoAutomatico2.Visible = False
              LabelDataUltimoAggiornamentoAutomatico1.Visible = False
            End If

            ' A DATA_DUMMY date, meaning the column was NULL, shows the "not yet updated" resource
            ' text instead of a formatted date.
            If DataUltimoAggiornamentoAutomatico <> DATA_DUMMY Then
              LabelDataUltimoAggiornamentoAutomatico1.Text = Format(DataUltimoAggiornamentoAutomatico, FormatoDataOraLunga_internal)
            Else
              LabelDataUltimoAggiornamentoAutomatico1.Text = My.Resources.NON_ANCORA_AGGIORNATO
            End If

            TextBoxDominioWorkgroup.Text = DominioWorkgroupInterno
            TextBoxNomeSistemaOperativo.Text = NomeSistemaOperativo
            TextBoxVersioneSistemaOperativo.Text = VersioneSistemaOperativo
            TextBoxServicePackSistemaOperativo.Text = ServicePackSistemaOperativo
            TextBoxLinguaSistemaOperativo.Text = LinguaSistemaOperativo

            TextBoxVersioneBIOS.Text = VersioneBIOS

            ' Both branches call SetValue with the same format and the same empty third argument,
            ' differing only in the date passed.
            If DataBIOS = DATA_DUMMY Then
              CalendarioPersonalizzatoDataBIOS.SetValue(DateTimePickerFormat.Custom,
                                                        FormatoDataCorta_internal,
                                                        "",
                                                        DATA_DUMMY)
            Else
              CalendarioPersonalizzatoDataBIOS.SetValue(DateTimePickerFormat.Custom,
                                                        FormatoDataCorta_internal,
                                                        "",
                                                        DataBIOS)
            End If

            TextBoxPasswordBIOS.Text = PasswordBIOS
            TextBoxIndirizzoMAC.Text = IndirizzoMACInterno
            TextBoxIndirizzoIPv4.Text = IndirizzoIPv4
            TextBoxIndirizzoIPv6.Text = IndirizzoIPv6
            ' The "#,###" pattern adds group separators. For example, 16384 shows as "16,384"
            ' under a comma-grouping culture, and 0 gives an empty string because no digit is
            ' forced.
            TextBoxRAM.Text = Format(RAM, "#,###")
            TextBoxNumeroCPU.Text = NumeroCPU
            TextBoxNumeroCore.Text = NumeroCore
            TextBoxNumeroVCPU.Text = NumeroVCPU
            TextBoxTipoCPU.Text = TipoCPU
            TextBoxVelocitàCPU.Text = Format(VelocitàCPU, "#,###")

            ' The last-login box gets the "not yet done" resource text when the column was NULL.
            If DataUltimaLogin <> DATA_DUMMY Then
              TextBoxDataUltimaLogin.Text = Format(DataUltimaLogin, FormatoDataOraLunga_internal)
            Else
              TextBoxDataUltimaLogin.Text = My.Resources.NON_ANCORA_EFFETTUATA
            End If

            TextBoxLoginUtente.Text = LoginUtente
            TextBoxNomeUtente.Text = NomeUtente

            TextBoxNumeroBolla.Text = NumeroBolla

            If DataBolla = DATA_DUMMY Then
              CalendarioPersonalizzatoDataBolla.SetValue(DateTimePickerFormat.Custom,
                                                         FormatoDataCorta_internal,
                                                         "",
                                                         DATA_DUMMY)
            Else
              CalendarioPersonalizzatoDataBolla.SetValue(DateTimePickerFormat.Custom,
                                                         FormatoDataCorta_internal,
                                                         "",
                                                         DataBolla)
            End If

            CheckBoxEreditaProprietarioDaPostazione.Checked = EreditaProprietarioDaPostazione
            CheckBoxEreditaCentriCostoDaProprietario.Checked = EreditaCentriCostoDaProprietario

            ' When the owner is inherited from the workstation, the browse and clear buttons are
            ' disabled so the owner cannot be edited here.
            If EreditaProprietarioDaPostazione = True Then
              ButtonSfogliaPostazioneProprietario.Enabled = False
              ButtonCancellaProprietario.Enabled = False
            Else
              ButtonSfogliaPostazioneProprietario.Enabled = True
              ButtonCancellaProprietario.Enabled = True
            End If

            ' Inherited cost centres lock all three cost-centre combos. Because of the earlier
            ' blanket enable, this branch has the final say.
            If EreditaCentriCostoDaProprietario = True Then
              ImageComboCentriCosto.Enabled = False
              ImageComboCentriSubCosto.Enabled = False
              ImageComboCentriSubSubCosto.Enabled = False
            Else
              ImageComboCentriCosto.Enabled = True
              ImageComboCentriSubCosto.Enabled = True
              ImageComboCentriSubSubCosto.Enabled = True
            End If

            TextBoxMatricola.Text = Matricola
            TextBoxMatricolaRilevata.Text = MatricolaRilevata

            TextBoxSerialNumber.Text = SerialNumber
            TextBoxSerialNumberRilevato.Text = SerialNumberRilevato

            ' GUID_NULLO means no UUID, so the box is left empty instead of showing the null
            ' GUID's text.
            If UUID <> GUID_NULLO Then
              TextBoxUUID.Text = UUID.ToString
            Else
              TextBoxUUID.Text = ""
            End If

            If UUIDRilevato <> GUID_NULLO Then
              TextBoxUUIDRilevato.Text = UUIDRilevato.ToString
            Else
              TextBoxUUIDRilevato.Text = ""
            End If

            ' ***
            ' *** Evidenzio le differenze tra i dati rilevati e quelli inseriti e abilito i pulsanti che copiano
            ' *** i dati rilevati
            ' ***
            If Trim(MatricolaRilevata) <> "" And Trim(UCase(MatricolaRilevata)) <> Trim(UCase(Matricola)) Then
              ' Highlights only when a detected value exists and differs ignoring case and outer
              ' spaces. For example, detected "ab12 " against entered "AB12" compares equal, so no
              ' yellow is shown.
              TextBoxMatricola.BackColor = Color.Yellow
              ButtonCopiaMatricola.Enabled = True
            Else
              TextBoxMatricola.BackColor = System.Drawing.SystemColors.Window
            End If

            If Trim(SerialNumberRilevato) <> "" And Trim(UCase(SerialNumberRilevato)) <> Trim(UCase(SerialNumber)) Then
              TextBoxSerialNumber.BackColor = Color.Yellow
              ButtonCopiaSerialNumber.Enabled = True
            Else
              TextBoxSerialNumber.BackColor = System.Drawing.SystemColors.Window
            End If

            ' The UUID comparison is on Guid values, so letter case plays no part; a null detected
            ' UUID never triggers the highlight.
            If UUIDRilevato <> GUID_NULLO And UUIDRilevato <> UUID Then
              TextBoxUUID.BackColor = Color.Yellow
              ButtonCopiaUUID.Enabled = True
            Else
              TextBoxUUID.BackColor = System.Drawing.SystemColors.Window
            End If

            ' The byte is converted implicitly to its decimal text.
            TextBoxDurataGaranziaMesi.Text = DurataGaranziaMesi

            If DataDecorrenzaGaranzia = DATA_DUMMY Then
              CalendarioPersonalizzatoDataDecorrenzaGaranzia.SetValue(DateTimePickerFormat.Custom,
                                                                      FormatoDataCorta_internal,
                                                                      "",
                                                                      DATA_DUMMY)
            Else
              CalendarioPersonalizzatoDataDecorrenzaGaranzia.SetValue(DateTimePickerFormat.Custom,
                                                                      FormatoDataCorta_internal,
                                                                      "",
                                                                      DataDecorrenzaGaranzia)
            End If

            ' ***
            ' *** Mostro la scadenza della garanzia
            ' ***
            MostraScadenzaGaranzia(DurataGaranziaMesi,
                                   DataDecorrenzaGaranzia,
                                   False)

            ' The checkbox mirrors the stored flag directly in both branches.
            If AttivaAssistenzaHardware = True Then
              CheckBoxAttivaAssistenzaHardware.Checked = True
            Else
              CheckBoxAttivaAssistenzaHardware.Checked = False
            End If

            TextBoxNote.Text = Note

            TextBoxOperatoreUltimaModifica.Text = DescrizioneOperatoreModifica
            ' A missing modification date shows "---" while the operator box still shows its value
            ' or the "---\---" placeholder.
            If DataModifica <> DATA_DUMMY Then
              TextBoxDataModifica.Text = Format(DataModifica, FormatoDataOraLunga_internal)
            Else
              TextBoxDataModifica.Text = "---"
            End If

            ' Operator and date of creation are shown together, or both replaced by "---" when the
            ' date was NULL.
            If DataCreazione <> SqlDateTime.MinValue Then
              TextBoxOperatoreCreazione.Text = DescrizioneOperatoreCreazione
              TextBoxDataCreazione.Text = Format(CType(DataCreazione, DateTime), FormatoDataOraLunga_internal)
            Else
              TextBoxOperatoreCreazione.Text = "---"
              TextBoxDataCreazione.Text = "---"
            End If

            TextBoxNoteFlag1Hardware.Text = NoteFlag1Hardware
            TextBoxNoteFlag2Hardware.Text = NoteFlag2Hardware
            TextBoxNoteFlag3Hardware.Text = NoteFlag3Hardware

            TextBoxIMEI.Text = IMEI
            TextBoxMSISDN.Text = MSISDN
            TextBoxPUK.Text = PUK

            ' ***
            ' *** Salvo i valori iniziali
            ' ***
            SIDTipoHardwareIniziale = SIDTipoHardware
            SIDProduttoreHardwareIniziale = SIDProduttoreHardware
            SIDModelloHardwareIniziale = SIDModelloHardware
            SIDCentroCostoIniziale = SIDCentroCosto
            SIDCentroSubCostoIniziale = SIDCentroSubCosto
            SIDCentroSubSubCostoIniziale = SIDCentroSubSubCosto
            SIDContrattoIniziale = SIDContratto
            SIDPrioritàIniziale = SIDPriorità
            SIDCoperturaIniziale = SIDCopertura
            SIDFlag1HardwareIniziale = SIDFlag1Hardware
            SIDFlag2HardwareIniziale = SIDFlag2Hardware
            SIDFlag3HardwareIniziale = SIDFlag3Hardware

            ' The reader is closed before the lookups because the same connection is reused for
            ' each of them.
            .Close()

            FunzioneEseguita = True

          Else
            .Close()
            ' Not finding the row means the item was deleted or moved to another workstation;
            ' after the message the method returns False.
            IncrementoNumeroProblemi = True
            MsgBox(My.Resources.L_oggetto_selezionato_è_stato_eliminato_o_trasferito_in_altra_postazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
          End If
        End With

        ' The lookups run only when the row was found. A failure in any lookup sets ErroreSQL but
        ' shows no message, since the dialog below belongs to the main query only.
        If IncrementoNumeroProblemi = False Then

          ' GUID_SISTEMA marks an undefined type; a resource text is used and no query is sent.
          If SIDTipoHardware = GUID_SISTEMA Then
            DescrizioneTipoHardware = My.Resources.Tipo_non_definito
          Else
            ' ***
            ' *** Estraggo gli attributi dell'oggetto Tipo Hardware
            ' ***
            StringaSQL = "Select DescrizioneTipoHardware"
            StringaSQL &= " from TipiHardware"
            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            StringaSQL &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"

            Comando = New SqlCommand(StringaSQL, Connessione)

            Try
              DatiExtra = Comando.ExecuteReader
            Catch ex As Exception
              ' ***
              ' *** Errore di SQL
              ' ***
              ErroreSQL = True
              DescrizioneErrore = ex.Message
            End Try

            If ErroreSQL = False Then
              With DatiExtra
                If .HasRows = True Then
                  .Read()

                  ' If no TipiHardware row matches, DescrizioneTipoHardware is not assigned here
                  ' and keeps whatever value it held before.
                  DescrizioneTipoHardware = Trim(.GetString(0))
                End If
                .Close()
              End With
            End If
          End If

          ' The manufacturer is looked up within its type, so the key includes SIDTipoHardware as
          ' well.
          If SIDProduttoreHardware = GUID_SISTEMA Then
            DescrizioneProduttore = My.Resources.Produttore_non_definito
          Else
            ' ***
            ' *** Estraggo gli attributi dell'oggetto Produttore
            ' ***
            StringaSQL = "Select DescrizioneProduttore"
            StringaSQL &= " from ProduttoriHardware"
            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            StringaSQL &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
            StringaSQL &= "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"

            Comando = New SqlCommand(StringaSQL, Connessione)

            Try
              DatiExtra = Comando.ExecuteReader
            Catch ex As Exception
              ' ***
              ' *** Errore di SQL
              ' ***
              ErroreSQL = True
              DescrizioneErrore = ex.Message
            End Try

            If ErroreSQL = False Then
              With DatiExtra
                If .HasRows = True Then
                  .Read()
                  DescrizioneProduttore = Trim(.GetString(0))

                End If
                .Close()
              End With
            End If
          End If

          ' The model key chains organisation, type, manufacturer and model; the part number and
          ' model notes reach the screen only when that row exists.
          If SIDModelloHardware = GUID_SISTEMA Then
            DescrizioneModello = My.Resources.Modello_non_definito
          Else
            ' ***
            ' *** Estraggo gli attributi dell'oggetto Modello
            ' ***
            StringaSQL = "Select DescrizioneModello, PartNumber, NoteModello"
            StringaSQL &= " from ModelliHardware"
            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            StringaSQL &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
            StringaSQL &= "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
            StringaSQL &= "   and SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

            Comando = New SqlCommand(StringaSQL, Connessione)

            Try
              DatiExtra = Comando.ExecuteReader
            Catch ex As Exception
              ' ***
              ' *** Errore di SQL
              ' ***
              ErroreSQL = True
              DescrizioneErrore = ex.Message
            End Try

            If ErroreSQL = False Then
              With DatiExtra
                If .HasRows = True Then
                  .Read()
                  DescrizioneModello = Trim(.GetString(0))
                  PartNumber = Trim(.GetString(1))
                  NoteModello = Trim(.GetString(2))

                  TextBoxPartNumber.Text = PartNumber
                  TextBoxNoteModello.Text = NoteModello

                End If
                .Close()
              End With
            End If
          End If

          ' Built from the three descriptions separated by spaces, then the quoted item
          ' description. For example, type "PC", manufacturer "M1", model "Z2" and description
          ' Ufficio give: PC M1 Z2 "Ufficio".
          StringaHardwareEstesa = DescrizioneTipoHardware & " " &
                                  DescrizioneProduttore & " " &
                                  DescrizioneModello

          ' An empty item description adds nothing, so the string then ends after the model.
          If DescrizioneHardware <> "" Then
            StringaHardwareEstesa &= " """ & DescrizioneHardware & """"
          End If

          If NomeNetBIOS <> "" Then
            StringaHardwareEstesa &= " (" & NomeNetBIOS & ")"
          End If

        End If
      Else
        ' Reached only when the main Hardware query itself threw; the message is the exception
        ' text.
        MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End If

      ' Closing happens on both the found and not-found paths, before CaricaControlli, which
      ' therefore does not use this connection.
      Connessione.Close()

      ' ***
      ' *** Carico i controlli
      ' ***
      Call CaricaControlli()

      ' ***
      ' *** Disabilito la ProgressBar esterna
      ' ***
      PanelProgressBar.Visible = False

      ' Restores the controls that were hidden while the progress panel was shown.
      LabelDescrizioneHardware.Visible = True
      TextBoxDescrizioneHardware.Visible = True

      TabControlHardware.Visible = True
    End If

    ' The document list loads even when the item was not found or the database could not be
    ' opened, as in the 3.0 and 2.5 controls.
    ElencoDocumentiHardware.CaricaDocumentiHardware(NomeServer, NomeDataBase, ConnectionTimeOut,
                                                    SIDOrganizzazione_internal, SIDHardware_internal)

    ' ***
    ' *** Disabilito la modalità di caricamento dati
    ' ***
    FinestraInCaricamento = False

    ' ***
    ' *** Imposto la variabile che individua il fatto che il caricamento dei dati è avvenuto
    ' *** per abilitare o meno i thread
    ' ***
    CaricamentoDatiEseguito = True

    ' CaricamentoDatiEseguito is already True at this point even when this returns False.
    Return FunzioneEseguita

  End Function

#End Region

#End Region

#Region "Eventi"

#End Region

End Class
