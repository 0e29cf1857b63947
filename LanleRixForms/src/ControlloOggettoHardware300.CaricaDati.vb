' Loads one hardware record into the editing control and fills its fields, flags and buttons.
' CaricaDati stores the organization-to-hardware ids in fields and lets two child controls load
' their own parts. It then opens one SqlConnection and reads the Hardware row, keyed by
' organization, workstation and hardware id. Next it runs up to three lookups for the type,
' producer and model descriptions, which go into a composite display string. A loading flag stays
' raised for the whole population, and the function returns True only when the hardware row was
' found and read.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.LogiXSP
Imports DormeNix.Metadata.MetadatiLanleRix
Imports Microsoft.Msagl.GraphViewerGdi
Imports Microsoft.Msagl.Drawing
Imports Microsoft.Msagl.Layout.Layered
Imports LanleRix.ModuliStampa.ModuloStampa

Partial Public Class ControlloOggettoHardware300
    Inherits UserControl

#Region " CARICA DATI "

    ''' <summary>
    ''' Returns True only when the Hardware row exists and every column was read. It returns False
    ''' when the connection fails to open, the main query throws or no row matches. In each of those
    ''' cases the document list is still loaded and CaricamentoDatiEseguito is still set to True.
    ''' </summary>
    Public Function CaricaDati(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Int16,
        ByVal Organizzazione As Guid,
        ByVal Area As Guid,
        ByVal Sito As Guid,
        ByVal Building As Guid,
        ByVal Piano As Guid,
        ByVal Room As Guid,
        ByVal Postazione As Guid,
        ByVal Hardware As Guid) _
    As Boolean
        ' Stays False unless the row-reading branch reaches its end, so it is the sole success
        ' signal returned to the caller.
        Dim Esito As Boolean = False
        Dim ConnessioneLocale As SqlConnection
        Dim ComandoLocale As SqlClient.SqlCommand
        Dim LettoreLocale As SqlClient.SqlDataReader
        ' Set only when the main query returns no rows; the description lookups later check it so
        ' they run only against a record that was actually loaded.
        Dim RecordSetVuoto As Boolean
        ' Once set, the whole query block is skipped and no message box is shown for the open
        ' failure; only the final document-list load and flags still run.
        Dim ErroreInAperturaDB As Boolean
        ' One flag shared by the main query and the three lookups. Once any ExecuteReader throws,
        ' every later lookup guarded by it is skipped too.
        Dim ErroreInEsecuzioneQuery As Boolean
        Dim DescrizioneErrore As String = ""
        Dim ErroreComposizioneStringa As Boolean = False

        ' Runs first so the control is initialised with these connection settings before any child
        ' control or query uses them.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Raised before any control is filled and lowered again near the end, so the whole
        ' population, including the error branches, happens while the flag is True.
        FinestraInCaricamento = True

        ' The ids are copied to fields before the child load below, because that call and every
        ' query parameter read these fields rather than the arguments.
        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione
        SIDHardware = Hardware

        ' The remote-controls child gets the _internal connection values plus only the
        ' organization and hardware ids. It therefore loads independently of the workstation id
        ' used by the main query.
        ControlloControlliRemoti.CaricaDati(NomeServer_internal, NomeDataBase_internal,
            ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware)

        ' Re-enables every lookup combo at the start of each load, whatever state a previous load
        ' or edit left them in.
        ImageComboTipiHardware.Enabled = True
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


        ' The connection string is built from the raw arguments, not the _internal copies. This
        ' single connection is reused by the main query and all three lookups, each of which
        ' closes its reader before the next command runs on it.
        ConnessioneLocale = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' An open failure is caught and recorded instead of propagating, so the method can
            ' still fall through to the document list and the completion flags.
            ConnessioneLocale.Open()
        Catch Eccezione As Exception
            ErroreInAperturaDB = True
            DescrizioneErrore = Eccezione.Message
        End Try

        If Not ErroreInAperturaDB Then
            ' The column order of this SELECT is a contract. Every typed getter below reads by
            ' ordinal, so inserting or moving a column shifts all later indices, e.g. a new column
            ' before Note would make GetString(42) read the wrong field.
            StringaSQL = "Select DescrizioneHardware, NomeNetBIOS, AttivaAggiornamentoAutomatico, "
            StringaSQL &= " DataUltimoAggiornamentoAutomatico, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
            StringaSQL &= " DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo,"
            StringaSQL &= " ServicePackSistemaOperativo, LinguaSistemaOperativo,"
            StringaSQL &= " VersioneBIOS, DataBIOS, PasswordBIOS, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6,"
            StringaSQL &= " RAM, NumeroCPU, TipoCPU, VelocitàCPU,"
            StringaSQL &= " DataUltimaLogin, LoginUtente, NomeUtente,"
            StringaSQL &= " NumeroBolla, DataBolla, AttivaAssistenzaHardware,"
            StringaSQL &= " Matricola, SerialNumber, DurataGaranziaMesi, DataDecorrenzaGaranzia,"
            ' suser_sname turns the stored operator id into a login name on the server. The result
            ' can be NULL, which the guarded read at ordinal 33 tolerates.
            StringaSQL &= " DataModifica, suser_sname(Hardware.SIDOperatoreModifica) as DescrizioneOperatoreModifica,"
            StringaSQL &= " SIDFornitore, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
            StringaSQL &= " SIDGruppoSupporto, SIDContratto, SIDPriorità, SIDCopertura, Note,"
            StringaSQL &= " MatricolaRilevata, SerialNumberRilevato, UUID, UUIDRilevato,"
            StringaSQL &= " DataCreazione, suser_sname(Hardware.SIDOperatoreCreazione) as DescrizioneOperatoreCreazione,"
            StringaSQL &= " DescrizioneProduttoreRilevata, DescrizioneModelloRilevata"
            StringaSQL &= " from Hardware"
            ' All three keys must match. A hardware item moved to another workstation therefore
            ' gives an empty result, which the no-rows branch reports as deleted or transferred.
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDPostazione = @SIDPostazione"
            StringaSQL &= "   and SIDHardware = @SIDHardware"

            ' Values are bound as parameters rather than concatenated into the SQL text;
            ' AddWithValue infers the parameter type from the Guid values.
            ComandoLocale = New SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)
            ComandoLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoLocale.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
            ComandoLocale.Parameters.AddWithValue("@SIDHardware", SIDHardware)

            Try
                ' Any execution error is captured into DescrizioneErrore and shown by the message
                ' box at the end of this block instead of being thrown.
                LettoreLocale = ComandoLocale.ExecuteReader
            Catch Eccezione As Exception
                ErroreInEsecuzioneQuery = True
                DescrizioneErrore = Eccezione.Message
            End Try

            If Not ErroreInEsecuzioneQuery Then
                With LettoreLocale
                    ' HasRows is tested before Read, so an empty result takes the Else branch and
                    ' never reaches the ordinal getters.
                    If .HasRows Then
                        'lettura del record
                        .Read()

                        ' Only the reads wrapped in Try tolerate a NULL column. Any unwrapped
                        ' typed getter that meets a NULL, or a column of another SQL type, throws
                        ' out of CaricaDati.
                        DescrizioneHardware = Trim(.GetString(0))
                        NomeNetBIOSInterno = Trim(.GetString(1))
                        AttivaAggiornamentoAutomatico = .GetBoolean(2)
                        ' A NULL date makes GetDateTime throw, and the Catch substitutes
                        ' DATA_DUMMY. Later display code compares against that marker to show a
                        ' "not yet" text instead of a date.
                        Try
                            DataUltimoAggiornamentoAutomatico = .GetDateTime(3)
                        Catch Eccezione As Exception
                            DataUltimoAggiornamentoAutomatico = DATA_DUMMY
                        End Try
                        SIDTipoHardware = .GetGuid(4)
                        SIDProduttoreHardware = .GetGuid(5)
                        SIDModelloHardware = .GetGuid(6)
                        DominioWorkgroupInterno = Trim(.GetString(7))
                        NomeSistemaOperativo = Trim(.GetString(8))
                        VersioneSistemaOperativo = Trim(.GetString(9))
                        ServicePackSistemaOperativo = Trim(.GetString(10))
                        LinguaSistemaOperativo = Trim(.GetString(11))
                        VersioneBIOS = Trim(.GetString(12))
                        Try
                            DataBIOS = .GetDateTime(13)
                        Catch Eccezione As Exception
                            DataBIOS = DATA_DUMMY
                        End Try
                        PasswordBIOS = Trim(.GetString(14))

                        IndirizzoMACInterno = Trim(.GetString(15))
                        IndirizzoIPv4 = Trim(.GetString(16))
                        IndirizzoIPv6 = Trim(.GetString(17))

                        ' Each integer getter requires a matching SQL type: GetInt64 needs bigint,
                        ' GetByte tinyint and GetInt16 smallint. A mismatch throws an invalid-cast
                        ' exception.
                        RAM = .GetInt64(18)
                        NumeroCPU = .GetByte(19)
                        TipoCPU = Trim(.GetString(20))
                        VelocitàCPU = .GetInt16(21)
                        Try
                            DataUltimaLogin = .GetDateTime(22)
                        Catch Eccezione As Exception
                            DataUltimaLogin = DATA_DUMMY
                        End Try
                        Try
                            ' A NULL login becomes the placeholder "---\---", the same one used
                            ' for the two suser_sname columns.
                            LoginUtente = Trim(.GetString(23))
                        Catch Eccezione As Exception
                            LoginUtente = "---\---"
                        End Try
                        NomeUtente = Trim(.GetString(24))

                        NumeroBolla = Trim(.GetString(25))
                        Try
                            DataBolla = .GetDateTime(26)
                        Catch Eccezione As Exception
                            DataBolla = DATA_DUMMY
                        End Try
                        AttivaAssistenzaHardware = .GetBoolean(27)
                        Matricola = Trim(.GetString(28))
                        SerialNumber = Trim(.GetString(29))
                        ' The warranty length is read as a Byte, so it is limited to 0 through 255
                        ' months.
                        DurataGaranziaMesi = .GetByte(30)
                        Try
                            DataDecorrenzaGaranzia = .GetDateTime(31)
                        Catch Eccezione As Exception
                            DataDecorrenzaGaranzia = DATA_DUMMY
                        End Try
                        Try
                            DataModifica = .GetDateTime(32)
                        Catch Eccezione As Exception
                            DataModifica = DATA_DUMMY
                        End Try
                        Try
                            DescrizioneOperatoreModifica = Trim(.GetString(33))
                        Catch Eccezione As Exception
                            DescrizioneOperatoreModifica = "---\---"
                        End Try
                        SIDFornitore = .GetGuid(34)
                        SIDCentroCosto = .GetGuid(35)
                        SIDCentroSubCosto = .GetGuid(36)
                        SIDCentroSubSubCosto = .GetGuid(37)
                        SIDGruppoSupporto = .GetGuid(38)
                        SIDContratto = .GetGuid(39)
                        SIDPriorità = .GetGuid(40)
                        SIDCopertura = .GetGuid(41)
                        Note = Trim(.GetString(42))

                        MatricolaRilevata = Trim(.GetString(43))
                        SerialNumberRilevato = Trim(.GetString(44))
                        UUID = .GetGuid(45)
                        ' A string copy of the UUID is kept alongside the Guid value. The
                        ' on-screen text below is built separately and left blank for GUID_NULLO.
                        UUIDStringa = UUID.ToString
                        UUIDRilevato = .GetGuid(46)

                        Try
                            DataCreazione = .GetDateTime(47)
                        Catch Eccezione As Exception
                            ' Creation date uses SqlDateTime.MinValue as its marker instead of
                            ' DATA_DUMMY. The display check further down must therefore compare
                            ' against that same value.
                            DataCreazione = SqlTypes.SqlDateTime.MinValue
                        End Try
                        Try
                            DescrizioneOperatoreCreazione = Trim(.GetString(48))
                        Catch Eccezione As Exception
                            DescrizioneOperatoreCreazione = "---\---"
                        End Try

                        DescrizioneProduttoreRilevata = Trim(.GetString(49))
                        DescrizioneModelloRilevata = Trim(.GetString(50))

                        'gestione del relativo pulsante
                        If DescrizioneProduttoreRilevata <> "" Or DescrizioneModelloRilevata <> "" Then
                            ' The detected-data button is enabled when either the detected
                            ' producer or the detected model text is non-empty after trimming.
                            ButtonDatiRilevati.Enabled = True
                        Else
                            ButtonDatiRilevati.Enabled = False
                        End If

                        ' The accessories button depends on whether HaAccessori reports
                        ' accessories for this type, producer and model combination in the
                        ' organization.
                        If HaAccessori(NomeServer, NomeDataBase, ConnectionTimeOut,
                            SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware) = True Then
                            ButtonAccessori.Enabled = True
                        Else
                            ButtonAccessori.Enabled = False
                        End If

                        TextBoxDescrizioneHardware.Text = DescrizioneHardware
                        TextBoxNomeNetBIOS.Text = NomeNetBIOSInterno

                        ' Both last-automatic-update labels are shown or hidden together with the
                        ' checkbox. Their text is still set below, even when they are hidden.
                        If AttivaAggiornamentoAutomatico = True Then
                            CheckBoxAttivaAggiornamentoAutomatico.Checked = True
                            LabelDataUltimoAggiornamentoAutomatico2.Visible = True
                            LabelDataUltimoAggiornamentoAutomatico1.Visible = True
                        Else
                            CheckBoxAttivaAggiornamentoAutomatico.Checked = False
                            LabelDataUltimoAggiornamentoAutomatico2.Visible = False
                            LabelDataUltimoAggiornamentoAutomatico1.Visible = False
                        End If
                        ' For example, a NULL DataUltimoAggiornamentoAutomatico was replaced by
                        ' DATA_DUMMY above, so the label shows the NON_ANCORA_AGGIORNATO resource
                        ' instead of a formatted date.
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
                        ' Both branches call SetValue with the same format arguments. The
                        ' DATA_DUMMY marker is passed on unchanged, so the calendar control
                        ' receives the same sentinel that was read.
                        If DataBIOS = DATA_DUMMY Then
                            CalendarioPersonalizzatoDataBIOS.SetValue(DateTimePickerFormat.Custom, FormatoDataCorta_internal, "", DATA_DUMMY)
                        Else
                            CalendarioPersonalizzatoDataBIOS.SetValue(DateTimePickerFormat.Custom, FormatoDataCorta_internal, "", DataBIOS)
                        End If
                        TextBoxPasswordBIOS.Text = PasswordBIOS

                        TextBoxIndirizzoMAC.Text = IndirizzoMACInterno
                        TextBoxIndirizzoIPv4.Text = IndirizzoIPv4
                        TextBoxIndirizzoIPv6.Text = IndirizzoIPv6

                        ' The custom format "#,###" inserts the culture's group separator, e.g.
                        ' RAM 16384 becomes "16,384" with a comma separator. A value of 0 formats
                        ' as an empty string, because every digit placeholder is optional.
                        TextBoxRAM.Text = Format(RAM, "#,###")
                        ' A Byte is assigned to Text, so Visual Basic converts it implicitly to
                        ' its decimal string.
                        TextBoxNumeroCPU.Text = NumeroCPU
                        TextBoxTipoCPU.Text = TipoCPU
                        TextBoxVelocitàCPU.Text = Format(VelocitàCPU, "#,###")
                        If DataUltimaLogin <> DATA_DUMMY Then
                            TextBoxDataUltimaLogin.Text = Format(DataUltimaLogin, FormatoDataOraLunga_internal)
                        Else
                            TextBoxDataUltimaLogin.Text = My.Resources.NON_ANCORA_EFFETTUATA
                        End If
                        TextBoxLoginUtente.Text = LoginUtente
                        TextBoxNomeUtente.Text = NomeUtente

                        TextBoxNumeroBolla.Text = NumeroBolla
                        If DataBolla = DATA_DUMMY Then
                            CalendarioPersonalizzatoDataBolla.SetValue(DateTimePickerFormat.Custom, FormatoDataCorta_internal, "", DATA_DUMMY)
                        Else
                            CalendarioPersonalizzatoDataBolla.SetValue(DateTimePickerFormat.Custom, FormatoDataCorta_internal, "", DataBolla)
                        End If
                        TextBoxMatricola.Text = Matricola
                        TextBoxMatricolaRilevata.Text = MatricolaRilevata

                        TextBoxSerialNumber.Text = SerialNumber
                        TextBoxSerialNumberRilevato.Text = SerialNumberRilevato

                        ' GUID_NULLO is shown as an empty box rather than a string of zeros; the
                        ' detected UUID below follows the same rule.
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

                        ' The comparison trims and upper-cases both sides. "ab12 " detected
                        ' against "AB12" stored therefore counts as equal and is not highlighted.
                        ' A blank detected value never triggers the highlight.
                        If CStr(Trim(MatricolaRilevata)) <> "" And
                                CStr(Trim(UCase(MatricolaRilevata))) <>
                                    CStr(Trim(UCase(Matricola))) Then
                            TextBoxMatricola.BackColor = System.Drawing.Color.Yellow
                            ' The copy button is enabled only in the mismatch branch; the matching
                            ' branch just resets the background colour.
                            ButtonCopiaMatricola.Enabled = True
                        Else
                            TextBoxMatricola.BackColor = SystemColors.Window
                        End If

                        ' Same rule as the Matricola check: a non-empty detected serial that
                        ' differs after trimming and upper-casing turns the box yellow and enables
                        ' its copy button.
                        If CStr(Trim(SerialNumberRilevato)) <> "" And
                                CStr(Trim(UCase(SerialNumberRilevato))) <>
                                    CStr(Trim(UCase(SerialNumber))) Then
                            TextBoxSerialNumber.BackColor = System.Drawing.Color.Yellow
                            ButtonCopiaSerialNumber.Enabled = True
                        Else
                            TextBoxSerialNumber.BackColor = SystemColors.Window
                        End If

                        ' A Guid compares exactly, with no case folding. The highlight needs a
                        ' detected UUID that is not GUID_NULLO and differs from the stored one.
                        If UUIDRilevato <> GUID_NULLO And UUIDRilevato <> UUID Then
                            TextBoxUUID.BackColor = System.Drawing.Color.Yellow
                            ButtonCopiaUUID.Enabled = True
                        Else
                            TextBoxUUID.BackColor = SystemColors.Window
                        End If

                        TextBoxDurataGaranziaMesi.Text = DurataGaranziaMesi
                        If DataDecorrenzaGaranzia = DATA_DUMMY Then
                            CalendarioPersonalizzatoDataDecorrenzaGaranzia.SetValue(DateTimePickerFormat.Custom, FormatoDataCorta_internal, "", DATA_DUMMY)
                        Else
                            CalendarioPersonalizzatoDataDecorrenzaGaranzia.SetValue(DateTimePickerFormat.Custom, FormatoDataCorta_internal, "", DataDecorrenzaGaranzia)
                        End If
                        ' The expiry display is derived from the months and start date just read;
                        ' a DATA_DUMMY start date is passed through as is. The False argument is
                        ' passed unchanged to MostraScadenzaGaranzia.
                        MostraScadenzaGaranzia(DurataGaranziaMesi, DataDecorrenzaGaranzia, False)

                        If AttivaAssistenzaHardware = True Then
                            CheckBoxAttivaAssistenzaHardware.Checked = True
                        Else
                            CheckBoxAttivaAssistenzaHardware.Checked = False
                        End If

                        TextBoxNote.Text = Note

                        TextBoxOperatoreUltimaModifica.Text = DescrizioneOperatoreModifica
                        ' A missing modification date shows "---", while the operator name is
                        ' shown as read, which may be the "---\---" placeholder.
                        If DataModifica <> DATA_DUMMY Then
                            TextBoxDataModifica.Text = Format(DataModifica, FormatoDataOraLunga_internal)
                        Else
                            TextBoxDataModifica.Text = "---"
                        End If

                        ' Only a real creation date shows the operator and date; the
                        ' SqlDateTime.MinValue marker replaces both with "---". CDate converts the
                        ' stored value for Format.
                        If DataCreazione <> SqlTypes.SqlDateTime.MinValue Then
                            TextBoxOperatoreCreazione.Text = DescrizioneOperatoreCreazione
                            TextBoxDataCreazione.Text = Format(CDate(DataCreazione), FormatoDataOraLunga_internal)
                        Else
                            TextBoxOperatoreCreazione.Text = "---"
                            TextBoxDataCreazione.Text = "---"
                        End If

                        ' These fields keep a copy of the type, producer, model, cost-centre,
                        ' contract, priority and coverage ids exactly as read from the row. This
                        ' method does not touch them again after this point.
                        SIDTipoHardwareIniziale = SIDTipoHardware
                        SIDProduttoreHardwareIniziale = SIDProduttoreHardware
                        SIDModelloHardwareIniziale = SIDModelloHardware
                        SIDCentroCostoIniziale = SIDCentroCosto
                        SIDCentroSubCostoIniziale = SIDCentroSubCosto
                        SIDCentroSubSubCostoIniziale = SIDCentroSubSubCosto
                        SIDContrattoIniziale = SIDContratto
                        SIDPrioritàIniziale = SIDPriorità
                        SIDCoperturaIniziale = SIDCopertura

                        ' The main reader must be closed here. The description lookups below run
                        ' new commands on the same connection.
                        LettoreLocale.Close()

                        Esito = True
                    Else
                        .Close()
                        RecordSetVuoto = True

                        ' An empty result is treated as the item having been deleted or moved to
                        ' another workstation. Esito stays False.
                        MsgBox(My.Resources.L_oggetto_selezionato_è_stato_eliminato_o_trasferito_in_altra_postazione,
                           MsgBoxStyle.Critical,
                           My.Resources.Attenzione)
                    End If
                End With

                'ricostruisce le descrizioni di Tipo, Produttore e Modello
                If Not RecordSetVuoto Then
                    'Descrizione Tipo Hardware
                    If SIDTipoHardware = GUID_SISTEMA Then
                        'codice anomalo
                        DescrizioneTipoHardware = My.Resources.Tipo_non_definito
                    Else
                        ' Runs only for a real type id. GUID_SISTEMA is mapped straight to the
                        ' resource text without a query.
                        StringaSQL = "Select DescrizioneTipoHardware"
                        StringaSQL &= " from TipiHardware"
                        StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                        StringaSQL &= "   and SIDTipoHardware = @SIDTipoHardware"

                        ComandoLocale = New SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)
                        ComandoLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        ComandoLocale.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)

                        Try
                            LettoreLocale = ComandoLocale.ExecuteReader
                        Catch Eccezione As Exception
                            ErroreInEsecuzioneQuery = True
                            DescrizioneErrore = Eccezione.Message
                        End Try

                        If Not ErroreInEsecuzioneQuery Then
                            With LettoreLocale
                                ' When the lookup finds no row, DescrizioneTipoHardware is not
                                ' assigned here, so it keeps whatever value it already had.
                                If .HasRows Then
                                    'lettura del record
                                    .Read()

                                    DescrizioneTipoHardware = Trim(.GetString(0))
                                End If

                                ' Closed on both the found and the not-found path, which frees the
                                ' connection for the producer lookup.
                                .Close()
                            End With
                        End If
                    End If

                    'Descrizione Produttore Hardware
                    If SIDProduttoreHardware = GUID_SISTEMA Then
                        'codice anomalo
                        DescrizioneProduttore = My.Resources.Produttore_non_definito
                    Else
                        ' Producers are keyed under their type, so the lookup needs the type id as
                        ' well as the producer id.
                        StringaSQL = "Select DescrizioneProduttore"
                        StringaSQL &= " from ProduttoriHardware"
                        StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                        StringaSQL &= "   and SIDTipoHardware = @SIDTipoHardware"
                        StringaSQL &= "   and SIDProduttoreHardware = @SIDProduttoreHardware"

                        ComandoLocale = New SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)
                        ComandoLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        ComandoLocale.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
                        ComandoLocale.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)

                        Try
                            LettoreLocale = ComandoLocale.ExecuteReader
                        Catch Eccezione As Exception
                            ErroreInEsecuzioneQuery = True
                            DescrizioneErrore = Eccezione.Message
                        End Try

                        If Not ErroreInEsecuzioneQuery Then
                            With LettoreLocale
                                If .HasRows Then
                                    'lettura del record
                                    .Read()

                                    DescrizioneProduttore = Trim(.GetString(0))
                                End If

                                .Close()
                            End With
                        End If
                    End If

                    'Descrizione Modello Hardware
                    If SIDModelloHardware = GUID_SISTEMA Then
                        'codice anomalo
                        DescrizioneModello = My.Resources.Modello_non_definito
                    Else
                        ' Models are keyed under type and producer. Besides the description, this
                        ' query also fills the part number and model note boxes, which are set
                        ' only when a matching row is found.
                        StringaSQL = "Select DescrizioneModello, PartNumber, NoteModello"
                        StringaSQL &= " from ModelliHardware"
                        StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                        StringaSQL &= "   and SIDTipoHardware = @SIDTipoHardware"
                        StringaSQL &= "   and SIDProduttoreHardware = @SIDProduttoreHardware"
                        StringaSQL &= "   and SIDModelloHardware = @SIDModelloHardware"

                        ComandoLocale = New SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)
                        ComandoLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                        ComandoLocale.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
                        ComandoLocale.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
                        ComandoLocale.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)

                        Try
                            LettoreLocale = ComandoLocale.ExecuteReader
                        Catch Eccezione As Exception
                            ErroreInEsecuzioneQuery = True
                            DescrizioneErrore = Eccezione.Message
                        End Try

                        If Not ErroreInEsecuzioneQuery Then
                            With LettoreLocale
                                If .HasRows Then
                                    'lettura del record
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
                    'costruzione stringa "allargata"
                    StringaHardwareEstesa = DescrizioneTipoHardware &
                        " " & DescrizioneProduttore &
                        " " & DescrizioneModello
                    ' The description is appended in double quotes and the NetBIOS name in
                    ' parentheses, each only when non-empty. For example, "Laptop Acme X1" becomes
                    ' Laptop Acme X1 "Office" (PC01).
                    If DescrizioneHardware <> "" Then
                        StringaHardwareEstesa &= " """ & DescrizioneHardware & """"
                    End If
                    If NomeNetBIOS <> "" Then
                        StringaHardwareEstesa &= " (" & NomeNetBIOS & ")"
                    End If
                End If
            Else
                ' This branch is reached only when the main Hardware query throws. It shows the
                ' captured exception message; the connection is still closed just below.
                MsgBox(DescrizioneErrore,
                    MsgBoxStyle.Critical,
                    My.Resources.Attenzione)
            End If

            ' Reached on the success, empty and query-error paths alike, so the connection opened
            ' above is closed before the method continues.
            ConnessioneLocale.Close()
        End If

        ' The document list loads on every path, including an open failure or a missing record,
        ' using the ids stored at the start.
        ElencoDocumentiHardware.CaricaDocumentiHardware(NomeServer, NomeDataBase, ConnectionTimeOut,
            SIDOrganizzazione, SIDHardware)

        ' Lowered only after both child loads and all field filling are finished.
        FinestraInCaricamento = False

        ' bandiera di caricamento completato
        CaricamentoDatiEseguito = True

        ' True only when the hardware row was found and fully read. A failed description lookup
        ' does not change the result.
        Return Esito
    End Function

#End Region

End Class
