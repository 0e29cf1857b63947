' Members of the 2.5 hardware control that its host FormSchedaHardware250 calls and that no piece
' of the class declares: the loader, the three normalised read-outs and the print of the hardware
' card. Written from the same members of ControlloOggettoHardware300 (pieces .3 and .4), on the 2.5
' schema of the Hardware table (one IndirizzoIP column, no detected serials or UUID) and on this
' control's own fields and labels.
Partial Public Class ControlloOggettoHardware250

    ''' <summary>
    ''' Dominio o workgroup del PC, nella forma NetBIOS e senza spazi ai lati.
    ''' </summary>
    Public ReadOnly Property DominioWorkGroup As String
        Get
            ' ConvertiADominioNetBIOS runs before Trim, so spaces left by the conversion are
            ' removed as well. DominioWorkgroupInterno keeps its loaded form, and that form is
            ' what TextBoxDominioWorkgroup shows.
            Return Trim(ConvertiADominioNetBIOS(DominioWorkgroupInterno))
        End Get
    End Property

    ''' <summary>
    ''' Nome NetBIOS del PC, maiuscolo e senza spazi ai lati: " pc01 " è letto "PC01".
    ''' </summary>
    Public ReadOnly Property NomeNetBIOS As String
        Get
            ' Only this read-out is normalised. NomeNetBIOSInterno keeps the case read from the
            ' Hardware row, and TextBoxNomeNetBIOS shows that stored form.
            Return Trim(UCase(NomeNetBIOSInterno))
        End Get
    End Property

    ''' <summary>
    ''' Indirizzo MAC, maiuscolo e senza spazi ai lati come il nome NetBIOS.
    ''' </summary>
    Public ReadOnly Property IndirizzoMAC As String
        Get
            ' TextBoxIndirizzoMAC shows IndirizzoMACInterno as loaded, while this property gives "
            ' aa-bb " as "AA-BB".
            Return Trim(UCase(IndirizzoMACInterno))
        End Get
    End Property

    ''' <summary>
    ''' Loads one hardware item into the control, keyed by organisation, workstation and hardware.
    ''' Area, site, building, floor and room are stored but not used in the query. True only when
    ''' the row was found and read; a failed open, a failed query or a missing row give False.
    ''' </summary>
    Public Function CaricaDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16,
                               ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid,
                               ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid, ByVal Hardware As Guid) As Boolean
        ' Esito is set to True in one place only, after the whole row has been read and shown.
        ' Every other path, including a failed open, a failed query or a missing row, returns
        ' False.
        Dim Esito As Boolean = False
        Dim ConnessioneLocale As SqlClient.SqlConnection
        Dim ComandoLocale As SqlClient.SqlCommand
        Dim LettoreLocale As SqlClient.SqlDataReader = Nothing
        Dim ErroreInAperturaDB As Boolean = False
        Dim ErroreInEsecuzioneQuery As Boolean = False
        Dim DescrizioneErrore As String = ""

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' While FinestraInCaricamento is True, the SelectedIndexChanged handlers of the combos
        ' return at their guard. They run no lookups and do not call ModificaValori while this
        ' method fills the controls. The flag is cleared only near the end of the method.
        FinestraInCaricamento = True

        ' These fields stay set after the load. The combo handlers, LeggiDescrizioneCaricaDati and
        ' StampaSchedaHardware read them later, for example SIDOrganizzazione and SIDHardware.
        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione
        SIDHardware = Hardware

        ' The remote-controls list is loaded for this organisation and hardware before the
        ' Hardware query runs, whatever that query later returns.
        ControlloControlliRemoti.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDHardware)

        ' The restore helpers that run after a failed lookup (RipristinaTipoHardwareIniziale,
        ' RipristinaCentroCostoIniziale and ImpostaPrioritàNegata) disable some of these combos.
        ' All eleven are enabled again here, so every load starts with them usable.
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

        ' The connection string is built from the parameters, not from the stored _internal
        ' values. A failed Open only sets ErroreInAperturaDB and keeps the message. The query, the
        ' description lookups and Close are then skipped, and the method goes straight on to the
        ' document list.
        ConnessioneLocale = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneLocale.Open()
        Catch Eccezione As Exception
            ErroreInAperturaDB = True
            DescrizioneErrore = Eccezione.Message
        End Try

        If Not ErroreInAperturaDB Then
            ' The reads below use the column ordinals 0 to 41 in exactly this order.
            StringaSQL = "Select DescrizioneHardware, NomeNetBIOS, AttivaAggiornamentoAutomatico,"
            StringaSQL &= " DataUltimoAggiornamentoAutomatico, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware,"
            StringaSQL &= " DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo,"
            StringaSQL &= " ServicePackSistemaOperativo, LinguaSistemaOperativo,"
            StringaSQL &= " VersioneBIOS, DataBIOS, PasswordBIOS, IndirizzoMAC, IndirizzoIP,"
            StringaSQL &= " RAM, NumeroCPU, TipoCPU, VelocitàCPU,"
            StringaSQL &= " DataUltimaLogin, LoginUtente, NomeUtente,"
            StringaSQL &= " NumeroBolla, DataBolla, AttivaAssistenzaHardware,"
            StringaSQL &= " Matricola, SerialNumber, DurataGaranziaMesi, DataDecorrenzaGaranzia,"
            StringaSQL &= " DataModifica, suser_sname(Hardware.SIDOperatoreModifica) as DescrizioneOperatoreModifica,"
            StringaSQL &= " SIDFornitore, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
            StringaSQL &= " SIDGruppoSupporto, SIDContratto, SIDPriorità, SIDCopertura, Note"
            StringaSQL &= " from Hardware"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDPostazione = @SIDPostazione"
            StringaSQL &= "   and SIDHardware = @SIDHardware"

            ComandoLocale = New SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)
            ComandoLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoLocale.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
            ComandoLocale.Parameters.AddWithValue("@SIDHardware", SIDHardware)

            Try
                ' If the query fails, the exception text is kept in DescrizioneErrore and shown in
                ' a critical message box after the reader block.
                LettoreLocale = ComandoLocale.ExecuteReader
            Catch Eccezione As Exception
                ErroreInEsecuzioneQuery = True
                DescrizioneErrore = Eccezione.Message
            End Try

            If Not ErroreInEsecuzioneQuery Then
                With LettoreLocale
                    ' The query also filters on SIDPostazione, so an item moved to another
                    ' workstation gives no rows, just like a deleted one. Only the first row is
                    ' read.
                    If .HasRows Then
                        .Read()
                        ' Only the date reads and a few text reads sit in a Try. Every other
                        ' GetString, GetGuid or numeric read throws on a NULL or a different
                        ' column type, and that exception leaves the method.
                        DescrizioneHardware = Trim(.GetString(0))
                        NomeNetBIOSInterno = Trim(.GetString(1))
                        AttivaAggiornamentoAutomatico = .GetBoolean(2)
                        Try
                            ' If GetDateTime throws, for example on a NULL date, the Catch stores
                            ' DATA_DUMMY. The display code below compares against that value to
                            ' show a "not yet" text instead of a date.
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
                        IndirizzoIPInterno = Trim(.GetString(16))
                        ' GetInt64, GetByte and GetInt16 need the columns to be exactly bigint,
                        ' tinyint and smallint. No widening is done.
                        RAM = .GetInt64(17)
                        NumeroCPU = .GetByte(18)
                        TipoCPU = Trim(.GetString(19))
                        VelocitàCPU = .GetInt16(20)
                        Try
                            DataUltimaLogin = .GetDateTime(21)
                        Catch Eccezione As Exception
                            DataUltimaLogin = DATA_DUMMY
                        End Try
                        Try
                            ' LoginUtente, and later DescrizioneOperatoreModifica, fall back to
                            ' "---\---" whenever the read throws, so their labels are never left
                            ' blank because of a NULL.
                            LoginUtente = Trim(.GetString(22))
                        Catch Eccezione As Exception
                            LoginUtente = "---\---"
                        End Try
                        NomeUtente = Trim(.GetString(23))
                        NumeroBolla = Trim(.GetString(24))
                        Try
                            DataBolla = .GetDateTime(25)
                        Catch Eccezione As Exception
                            DataBolla = DATA_DUMMY
                        End Try
                        AttivaAssistenzaHardware = .GetBoolean(26)
                        Matricola = Trim(.GetString(27))
                        SerialNumber = Trim(.GetString(28))
                        DurataGaranziaMesi = .GetByte(29)
                        Try
                            DataDecorrenzaGaranzia = .GetDateTime(30)
                        Catch Eccezione As Exception
                            DataDecorrenzaGaranzia = DATA_DUMMY
                        End Try
                        Try
                            DataModifica = .GetDateTime(31)
                        Catch Eccezione As Exception
                            DataModifica = DATA_DUMMY
                        End Try
                        Try
                            DescrizioneOperatoreModifica = Trim(.GetString(32))
                        Catch Eccezione As Exception
                            DescrizioneOperatoreModifica = "---\---"
                        End Try
                        SIDFornitore = .GetGuid(33)
                        SIDCentroCosto = .GetGuid(34)
                        SIDCentroSubCosto = .GetGuid(35)
                        SIDCentroSubSubCosto = .GetGuid(36)
                        SIDGruppoSupporto = .GetGuid(37)
                        SIDContratto = .GetGuid(38)
                        SIDPriorità = .GetGuid(39)
                        SIDCopertura = .GetGuid(40)
                        Note = Trim(.GetString(41))

                        TextBoxDescrizioneHardware.Text = DescrizioneHardware
                        TextBoxNomeNetBIOS.Text = NomeNetBIOSInterno
                        CheckBoxAttivaAggiornamentoAutomatico.Checked = AttivaAggiornamentoAutomatico
                        ' Both labels depend only on the check box value. The date text below is
                        ' set even when the labels are hidden.
                        LabelDataUltimoAggiornamentoAutomatico2.Visible = AttivaAggiornamentoAutomatico
                        LabelDataUltimoAggiornamentoAutomatico1.Visible = AttivaAggiornamentoAutomatico
                        ' A real date is shown in the long date-time format. DATA_DUMMY shows the
                        ' NON_ANCORA_AGGIORNATO resource text instead.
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
                        ' When the BIOS date column was NULL, the calendar receives DATA_DUMMY as
                        ' its value. The same applies to the delivery-note date and the warranty
                        ' start date below.
                        CalendarioPersonalizzatoDataBIOS.SetValue(DateTimePickerFormat.Custom, FormatoDataCorta_internal, "", DataBIOS)
                        TextBoxPasswordBIOS.Text = PasswordBIOS
                        TextBoxIndirizzoMAC.Text = IndirizzoMACInterno
                        TextBoxIndirizzoIP.Text = IndirizzoIPInterno

                        ' The "#,###" format groups thousands. For example, a RAM of 4194304 gives
                        ' "4,194,304" in a culture that uses commas. A value of 0 gives an empty
                        ' box, because "#" placeholders print no zero.
                        TextBoxRAM.Text = Format(RAM, "#,###")
                        TextBoxNumeroCPU.Text = NumeroCPU
                        TextBoxTipoCPU.Text = TipoCPU
                        TextBoxVelocitàCPU.Text = Format(VelocitàCPU, "#,###")
                        If DataUltimaLogin <> DATA_DUMMY Then
                            LabelDataUltimaLogin1.Text = Format(DataUltimaLogin, FormatoDataOraLunga_internal)
                        Else
                            LabelDataUltimaLogin1.Text = My.Resources.NON_ANCORA_EFFETTUATA
                        End If
                        LabelLoginUtente1.Text = LoginUtente
                        LabelNomeUtente1.Text = NomeUtente

                        TextBoxNumeroBolla.Text = NumeroBolla
                        CalendarioPersonalizzatoDataBolla.SetValue(DateTimePickerFormat.Custom, FormatoDataCorta_internal, "", DataBolla)
                        TextBoxMatricola.Text = Matricola
                        TextBoxSerialNumber.Text = SerialNumber

                        TextBoxDurataGaranziaMesi.Text = DurataGaranziaMesi
                        CalendarioPersonalizzatoDataDecorrenzaGaranzia.SetValue(DateTimePickerFormat.Custom, FormatoDataCorta_internal, "", DataDecorrenzaGaranzia)
                        ' This call comes after the start-date calendar is set and passes the
                        ' duration and start date just read.
                        MostraScadenzaGaranzia(DurataGaranziaMesi, DataDecorrenzaGaranzia, False)
                        CheckBoxAttivaAssistenzaHardware.Checked = AttivaAssistenzaHardware

                        TextBoxNote.Text = Note
                        LabelDescrizioneOperatoreModifica1.Text = DescrizioneOperatoreModifica
                        If DataModifica <> DATA_DUMMY Then
                            LabelDataModifica1.Text = Format(DataModifica, FormatoDataOraLunga_internal)
                        Else
                            LabelDataModifica1.Text = "---"
                        End If

                        ' The helpers RipristinaTipoHardwareIniziale and
                        ' RipristinaCentroCostoIniziale return to these initial copies after a
                        ' failed lookup. The copies are refreshed only when a row is loaded, so a
                        ' failed load keeps the previous item's values.
                        SIDTipoHardwareIniziale = SIDTipoHardware
                        SIDProduttoreHardwareIniziale = SIDProduttoreHardware
                        SIDModelloHardwareIniziale = SIDModelloHardware
                        SIDCentroCostoIniziale = SIDCentroCosto
                        SIDCentroSubCostoIniziale = SIDCentroSubCosto
                        SIDCentroSubSubCostoIniziale = SIDCentroSubSubCosto
                        SIDContrattoIniziale = SIDContratto
                        SIDPrioritàIniziale = SIDPriorità
                        SIDCoperturaIniziale = SIDCopertura

                        Esito = True
                    Else
                        MsgBox(My.Resources.L_oggetto_selezionato_è_stato_eliminato_o_trasferito_in_altra_postazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    ' The reader is closed before the three description lookups run on the same
                    ' connection. Without multiple active result sets, a command cannot run while
                    ' a reader is still open on its connection.
                    .Close()
                End With

                If Esito Then
                    ' The lookups use the SID fields read above, so they must come after the row
                    ' is read. A failed lookup returns "", which leaves two spaces. For example,
                    ' type "Notebook", no producer and model "M1" give "Notebook  M1".
                    DescrizioneTipoHardware = LeggiDescrizioneCaricaDati(ConnessioneLocale, SIDTipoHardware, My.Resources.Tipo_non_definito,
                        "Select DescrizioneTipoHardware from TipiHardware where SIDOrganizzazione = @SIDOrganizzazione and SIDTipoHardware = @SIDTipoHardware")
                    DescrizioneProduttore = LeggiDescrizioneCaricaDati(ConnessioneLocale, SIDProduttoreHardware, My.Resources.Produttore_non_definito,
                        "Select DescrizioneProduttore from ProduttoriHardware where SIDOrganizzazione = @SIDOrganizzazione and SIDTipoHardware = @SIDTipoHardware and SIDProduttoreHardware = @SIDProduttoreHardware")
                    DescrizioneModello = LeggiDescrizioneCaricaDati(ConnessioneLocale, SIDModelloHardware, My.Resources.Modello_non_definito,
                        "Select DescrizioneModello from ModelliHardware where SIDOrganizzazione = @SIDOrganizzazione and SIDTipoHardware = @SIDTipoHardware and SIDProduttoreHardware = @SIDProduttoreHardware and SIDModelloHardware = @SIDModelloHardware")
                    ' With type "Notebook", producer "P1", model "M1", description "Desk" and NetBIOS
                    ' "PC01" this gives: Notebook P1 M1 "Desk" (PC01).
                    StringaHardwareEstesa = DescrizioneTipoHardware & " " & DescrizioneProduttore & " " & DescrizioneModello
                    ' NomeNetBIOS here is the upper-cased, trimmed property. A stored "pc01"
                    ' therefore appears as "(PC01)", while the text box shows "pc01".
                    If DescrizioneHardware <> "" Then StringaHardwareEstesa &= " """ & DescrizioneHardware & """"
                    If NomeNetBIOS <> "" Then StringaHardwareEstesa &= " (" & NomeNetBIOS & ")"
                End If
            Else
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' The connection is closed after both a successful read and a failed query. It is
            ' never left open past this point.
            ConnessioneLocale.Close()
        End If

        ' The document list is loaded on every path, including a failed open or a missing row. It
        ' receives the parameters, not the _internal copies.
        ElencoDocumentiHardware.CaricaDocumentiHardware(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware)

        FinestraInCaricamento = False
        ' CaricamentoDatiEseguito is set to True even when Esito is False. It records that a load
        ' ran, not that it succeeded.
        CaricamentoDatiEseguito = True

        Return Esito
    End Function

    ''' <summary>
    ''' One description of type, producer or model for the extended hardware string. The system
    ''' item gives its "not defined" text; a failed read leaves the text empty.
    ''' </summary>
    Private Function LeggiDescrizioneCaricaDati(ByVal Connessione As SqlClient.SqlConnection, ByVal SID As Guid, ByVal TestoSistema As String, ByVal Istruzione As String) As String
        ' The system item needs no query. The SID argument is used only for this test, and the
        ' lookup itself is keyed by the SID fields.
        If SID = GUID_SISTEMA Then Return TestoSistema
        Dim Comando As New SqlClient.SqlCommand(Istruzione, Connessione)
        ' All four parameters are added to every statement, and SqlClient accepts parameters that
        ' the text does not use. This lets one helper serve all three queries. For example, the
        ' type query reads only organisation and type, and the model query reads all four.
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        Comando.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
        Comando.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
        Comando.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)
        Try
            ' ExecuteScalar returns the first column of the first row. It returns Nothing when
            ' there is no row and DBNull for a NULL value, and both cases fall through to "".
            Dim Valore As Object = Comando.ExecuteScalar()
            If Valore IsNot Nothing AndAlso Not IsDBNull(Valore) Then Return Trim(CStr(Valore))
        Catch Eccezione As Exception
        End Try
        ' An exception is caught without a message, so a failed lookup and a missing one both give
        ' an empty description.
        Return ""
    End Function

    ''' <summary>
    ''' The user picks a template, then its page count and size are loaded. The preview opens only
    ''' when the template has at least one page.
    ''' </summary>
    Public Sub StampaSchedaHardware()
        ' Of the three variables passed to the dialog, only SIDRecuperatoDiFormSceltaModuloStampa
        ' is used afterwards, and it is forwarded to the preview.
        Dim FormStampaModuliPiccoli As New FormSceltaModuloStampa250
        Dim SIDRecuperatoDiFormSceltaModuloStampa As String = ""
        Dim SIDOrganizzazioneBidimensionale As Integer = 0
        Dim SIDLinguaBidimensionale As Integer = 0

        SIDModuloStampaHardwareSelezionato = FormStampaModuliPiccoli.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE, SIDRecuperatoDiFormSceltaModuloStampa, SIDOrganizzazioneBidimensionale, SIDLinguaBidimensionale)
        ' The comparison is made on the string forms of the Guids. When the dialog returns
        ' GUID_NULLO, the method ends without a query or a message.
        If SIDModuloStampaHardwareSelezionato.ToString <> GUID_NULLO.ToString Then
            ' RecuperaDatiModuloStampa shows its own error, so a False result here ends the method
            ' silently.
            If RecuperaDatiModuloStampa() = True Then
                If NumeroPagineNelModulo > 0 Then
                    Dim FormAnteprimaModuloStampaPiccolaPerHardware As New ModuliStampa.FormAnteprimaDiStampa
                    SwPrimaEsecuzioneStampa_internal = True
                    FormAnteprimaModuloStampaPiccolaPerHardware.ShowDialogConDatiPerModuloHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, GUID_NULLO, SIDModuloStampaHardwareSelezionato, SIDRecuperatoDiFormSceltaModuloStampa, SIDOrganizzazione, SIDHardware)
                Else
                    MsgBox(My.Resources.Impossibile_visualizzare_l_anteprima_Il_modulo_selezionato_non_ha_pagine_associate, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets NumeroPagineNelModulo, PaginaWidth and PaginaHeight of SIDModuloStampaHardwareSelezionato.
    ''' False when the connection or a query fails, or the template row is missing, after showing
    ''' the error.
    ''' </summary>
    Public Function RecuperaDatiModuloStampa() As Boolean
        Dim SwErrore As Boolean = False
        Try
            ' The Using blocks dispose the connection and the reader even when a query throws. Any
            ' exception from Open or from the queries reaches the single Catch, which shows the
            ' message.
            Using Connessione As New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                Connessione.Open()
                Dim Comando As New SqlClient.SqlCommand("Select count(*) as NumeroRecord from ModuliStampaPagine where SIDModuloStampa = @SIDModuloStampa", Connessione)
                ' The SID is sent as a string. SQL Server converts it when it compares it with the
                ' SIDModuloStampa column.
                Comando.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampaHardwareSelezionato.ToString)
                ' A template with zero pages still lets this method return True.
                ' StampaSchedaHardware checks NumeroPagineNelModulo before it opens the preview.
                NumeroPagineNelModulo = CInt(Comando.ExecuteScalar())
                Comando = New SqlClient.SqlCommand("Select DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight from ModuliStampa where SIDModuloStampa = @SIDModuloStampa", Connessione)
                Comando.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampaHardwareSelezionato.ToString)
                ' PaginaWidth and PaginaHeight are read by ordinal as int columns, so changing the
                ' order of the select list would shift which columns they read.
                Using Lettore As SqlClient.SqlDataReader = Comando.ExecuteReader()
                    If Lettore.Read() Then
                        PaginaWidth = Lettore.GetInt32(2)
                        PaginaHeight = Lettore.GetInt32(3)
                    Else
                        ' When the template row is missing, NumeroPagineNelModulo has already been
                        ' set. PaginaWidth and PaginaHeight keep whatever values they had before.
                        SwErrore = True
                        MsgBox(My.Resources.Il_modulo_specificato_non_è_stato_trovato_nel_database, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End Using
            End Using
        Catch ex As Exception
            SwErrore = True
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        ' The method returns True only when no step failed: the connection opened, both queries
        ' ran and the template row was found.
        Return Not SwErrore
    End Function

End Class
