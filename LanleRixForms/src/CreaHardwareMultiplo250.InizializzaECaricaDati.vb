' Implements a user control for creating several hardware objects at once. It sets up its
' registry, stored-procedure and icon helpers a single time, resets the location and selection
' identifiers, and on load lays out labels, tab order and empty fields before reading the page
' count and page size of a selected print form from SQL Server. InizializzaControllo has to run
' before the other routines, because CaricaDati, RecuperaDatiModuloStampa and the Load handler all
' use the helpers and the connection data it stores. CaricaDati sets CaricamentoDatiEseguito, and
' the Load handler checks that flag before it reorders the tab pages. FinestraInCaricamento is
' raised around both loading routines and cleared at their end. The read-only network properties
' return trimmed, normalised copies of text kept in the class's internal fields.
Partial Public Class CreaHardwareMultiplo250
    Inherits System.Windows.Forms.UserControl

#Region " Codice Generato da Progettazione Moduli Stampa "

    ''' <summary>
    ''' Its body runs only on the first call. Later calls with a different server, database or
    ''' timeout change nothing, because the guard flag stays True, so the stored connection data
    ''' always reflect the first call.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        If SwControlloInizializzato_internal = False Then
            'Applicazione di Default
            SwControlloInizializzato_internal = True

            ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro
            ' The timeout goes into the SP helper here. Its methods below take the server and
            ' database as arguments on each call.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

            Icone_internal = New LanleRix.IconeHardware.Icone

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' Both database reads happen only once, here, and they need the server to be
            ' reachable. The version and configuration are then held for the life of the control.
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)

            ' The four date and time formats come from registry defaults, not from the database
            ' configuration read above.
            FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
            FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
            FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve

            'Controllo Documenti
            ElencoDocumentiModelloHardware.InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE)
        End If
    End Sub

    ''' <summary>
    ''' Calls InizializzaControllo first, so it can be used without a separate initialisation call.
    ''' It stores the seven location identifiers and resets every hardware, accounting and support
    ''' selection to the system value.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                          ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, _
                          ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid)


        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Raised for the span of the assignments below and cleared at the end, the same way the
        ' Load handler brackets its own work.
        FinestraInCaricamento = True

        ' The location identifiers are stored as given. No check is made here for Guid.Empty or
        ' for consistency between levels.
        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione

        ' Every selection restarts from ModuloFunzioni.GUID_SISTEMA, so calling CaricaDati again
        ' drops any type, model, cost centre, contract or supplier chosen since the previous call.
        SIDTipoHardware = ModuloFunzioni.GUID_SISTEMA
        SIDProduttoreHardware = ModuloFunzioni.GUID_SISTEMA
        SIDModelloHardware = ModuloFunzioni.GUID_SISTEMA

        SIDCentroCosto = ModuloFunzioni.GUID_SISTEMA
        SIDCentroSubCosto = ModuloFunzioni.GUID_SISTEMA
        SIDCentroSubSubCosto = ModuloFunzioni.GUID_SISTEMA
        SIDContratto = ModuloFunzioni.GUID_SISTEMA
        SIDCopertura = ModuloFunzioni.GUID_SISTEMA
        SIDPriorità = ModuloFunzioni.GUID_SISTEMA
        SIDFornitore = ModuloFunzioni.GUID_SISTEMA
        SIDGruppoSupporto = ModuloFunzioni.GUID_SISTEMA

        ' All eleven selection combo boxes are enabled again, whatever state an earlier use of the
        ' control left them in.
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

        FinestraInCaricamento = False
        ' Set only after all fields are assigned. The Load handler reads this flag to decide
        ' whether to rebuild the order of the seven tab pages.
        CaricamentoDatiEseguito = True
    End Sub

#End Region

#Region " Proprietà "

#Region " indirizzo IP: Public Property IndirizzoIP As String"

    ''' <summary>
    ''' Only the getter cleans the value. The setter stores the text exactly as given, and each read
    ''' passes the stored text to TogliCaratteriDaStringa together with a single space.
    ''' </summary>
    Public Property IndirizzoIP As String
        Get
            Return (TogliCaratteriDaStringa(IndirizzoIPInterno, " "))
        End Get
        Set(ByVal Value As String)
            IndirizzoIPInterno = Value
        End Set
    End Property

#End Region

#Region " Dominio o WorkGroup: Public ReadOnly Property DominioWorkGroup As String "

    ''' <summary>
    ''' Has no setter, so DominioWorkgroupInterno is filled elsewhere in the class. The stored text
    ''' goes through ConvertiADominioNetBIOS first, and then leading and trailing spaces are trimmed
    ''' from the result.
    ''' </summary>
    Public ReadOnly Property DominioWorkGroup As String
        Get
            Return Trim(ConvertiADominioNetBIOS(DominioWorkgroupInterno))
        End Get
    End Property

#End Region

#Region " Nome NetBIOS: Public ReadOnly Property NomeNetBIOS As String "

    ''' <summary>
    ''' Upper-cases and trims the stored name, for example " pc01 " becomes "PC01". Spaces inside
    ''' the name are kept.
    ''' </summary>
    Public ReadOnly Property NomeNetBIOS As String
        Get
            Return Trim(UCase(NomeNetBIOSInterno))
        End Get
    End Property

#End Region

#Region " Indirizzo MAC: Public ReadOnly Property IndirizzoMAC As String "

    ''' <summary>
    ''' Normalised the same way as the NetBIOS name, for example " 00-1a-2b-3c-4d-5e " becomes
    ''' "00-1A-2B-3C-4D-5E". Separators are left unchanged.
    ''' </summary>
    Public ReadOnly Property IndirizzoMAC As String
        Get
            Return Trim(UCase(IndirizzoMACInterno))
        End Get
    End Property

#End Region

#End Region

#Region " Funzioni di Utilità "

    ''' <summary>
    ''' Opens its own connection and runs two queries for SIDModuloStampaHardwareSelezionato: first
    ''' the number of pages, then the page size. Every error is shown in a message box rather than
    ''' raised. The result is True when no open or execute call threw, so a form that is missing
    ''' from the database still returns True.
    ''' </summary>
    Public Function RecuperaDatiModuloStampa() As Boolean
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim ErroreDescrizione As String = ""
        Dim Sql As String = ""

        ' The connection string is built from the server and database stored by
        ' InizializzaControllo, so that method must have run before this one.
        Connessione = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' A failed open only records the message, which skips both queries and goes straight to
        ' the message box at the end.
        Try
            Connessione.Open()
        Catch ErroreEccezione As Exception
            Errore = True
            ErroreDescrizione = ErroreEccezione.Message
        End Try
        If Errore = False Then
            ' count(*) always returns one row, so a form with no pages still reads a row and sets
            ' NumeroPagineNelModulo to 0.
            Sql = "Select count(*) as NumeroRecord"
            Sql = Sql & " from ModuliStampaPagine"
            Sql = Sql & " where SIDModuloStampa = @SIDModuloStampa"
            Comando = New SqlClient.SqlCommand(Sql, Connessione)
            ' The identifier is sent as its string form through a parameter, not spliced into the
            ' SQL text.
            Comando.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampaHardwareSelezionato.ToString)
            Try
                Lettore = Comando.ExecuteReader
            Catch ErroreEccezione As Exception
                Errore = True
                ErroreDescrizione = ErroreEccezione.Message
            End Try
            If Errore = False Then
                With Lettore
                    If .HasRows = True Then
                        .Read()
                        NumeroPagineNelModulo = .GetInt32(0)
                    End If
                    ' The reader must be closed before the second command executes, because a
                    ' SqlConnection without MARS allows only one open reader at a time.
                    .Close()
                End With

                ' Four columns are selected, but only PaginaWidth and PaginaHeight are read, by
                ' ordinal 2 and 3. Changing the column order here changes which values are read.
                Sql = "Select DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight"
                Sql = Sql & " from ModuliStampa"
                Sql = Sql & " where SIDModuloStampa = @SIDModuloStampa"
                Comando = New SqlClient.SqlCommand(Sql, Connessione)
                Comando.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampaHardwareSelezionato.ToString)
                Try
                    Lettore = Comando.ExecuteReader
                Catch ErroreEccezione As Exception
                    Errore = True
                    ErroreDescrizione = ErroreEccezione.Message
                End Try
                If Errore = False Then
                    With Lettore
                        If .HasRows = True Then
                            .Read()

                            ' GetInt32 requires these columns to hold non-null int values. With
                            ' any other type the read throws.
                            PaginaWidth = .GetInt32(2)
                            PaginaHeight = .GetInt32(3)
                        Else
                            ' When no row matches, only a message is shown. Errore stays False, so
                            ' the function returns True and PaginaWidth and PaginaHeight keep
                            ' their previous values.
                            MsgBox(My.Resources.Il_modulo_specificato_non_è_stato_trovato_nel_database, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                        .Close()
                    End With
                Else
                    MsgBox(ErroreDescrizione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(ErroreDescrizione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' The connection is closed only on the branch where it opened successfully.
            Connessione.Close()
        Else
            MsgBox(ErroreDescrizione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return (Not Errore)
    End Function

#End Region

#Region " Codice layout "

    ''' <summary>
    ''' Reads the NumericUpDown limits from ChiaviRegistro_internal, so InizializzaControllo must
    ''' have run before the control is loaded.
    ''' </summary>
    Private Sub ModificaHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FinestraInCaricamento = True

        GlobalizzaControlli()

        ' The three date pickers show only the short date, without the time.
        CalendarioPersonalizzatoDataBIOS.Format = DateTimePickerFormat.[Short]
        CalendarioPersonalizzatoDataBolla.Format = DateTimePickerFormat.[Short]
        CalendarioPersonalizzatoDataDecorrenzaGaranzia.Format = DateTimePickerFormat.[Short]

        ' Runs only after CaricaDati. It places the seven pages at fixed positions through the
        ' TabPages indexer, so the tab control must already hold at least seven pages.
        If CaricamentoDatiEseguito = True Then
            TabControlHardware.TabPages(0) = TabGenerale
            TabControlHardware.TabPages(1) = TabModello
            TabControlHardware.TabPages(2) = TabDatiTecnici
            TabControlHardware.TabPages(3) = TabContabilità
            TabControlHardware.TabPages(4) = TabAssistenza
            TabControlHardware.TabPages(5) = TabSLA
            TabControlHardware.TabPages(6) = TabDocumenti
        End If

        ' Labels and check boxes are forced to the system control colour, whatever colour they had
        ' at design time.
        LabelDescrizioneHardware.BackColor = SystemColors.Control
        LabelNumeroOggettiDaCreare.BackColor = SystemColors.Control
        LabelNomeNetBIOS.BackColor = SystemColors.Control
        CheckBoxAttivaAggiornamentoAutomatico.BackColor = SystemColors.Control
        LabelTipiHardware.BackColor = SystemColors.Control
        LabelDocumentiModello.BackColor = SystemColors.Control
        LabelDominioWorkgroup.BackColor = SystemColors.Control
        LabelNomeSistemaOperativo.BackColor = SystemColors.Control
        LabelVersioneSistemaOperativo.BackColor = SystemColors.Control
        LabelServicePackSistemaOperativo.BackColor = SystemColors.Control
        LabelLinguaSistemaOperativo.BackColor = SystemColors.Control
        LabelVersioneBIOS.BackColor = SystemColors.Control
        LabelDataBIOS.BackColor = SystemColors.Control
        LabelPasswordBIOS.BackColor = SystemColors.Control
        LabelIndirizzoMAC.BackColor = SystemColors.Control
        LabelIndirizzoIPv4.BackColor = SystemColors.Control
        LabelRAM.BackColor = SystemColors.Control
        LabelNumeroCPU.BackColor = SystemColors.Control
        LabelTipoCPU.BackColor = SystemColors.Control
        LabelVelocitàCPU.BackColor = SystemColors.Control
        LabelNumeroBolla.BackColor = SystemColors.Control
        LabelDataBolla.BackColor = SystemColors.Control
        LabelFornitori.BackColor = SystemColors.Control
        LabelCentriCosto.BackColor = SystemColors.Control
        LabelCentriSubCosto.BackColor = SystemColors.Control
        LabelCentriSubSubCosto.BackColor = SystemColors.Control
        LabelMatricola.BackColor = SystemColors.Control
        LabelSerialNumber.BackColor = SystemColors.Control
        LabelDurataGaranziaMesi.BackColor = SystemColors.Control
        LabelDataDecorrenzaGaranzia.BackColor = SystemColors.Control
        LabelGruppiSupporto.BackColor = SystemColors.Control
        CheckBoxAttivaAssistenzaHardware.BackColor = SystemColors.Control
        LabelContratti.BackColor = SystemColors.Control
        LabelTipiPriorità.BackColor = SystemColors.Control
        LabelTipiCopertura.BackColor = SystemColors.Control
        LabelMinutiResponse2.BackColor = SystemColors.Control
        LabelMinutiFix2.BackColor = SystemColors.Control
        LabelNote.BackColor = SystemColors.Control

        ' The up-down starts at the registry minimum, and its upper limit is the registry maximum
        ' number of objects that may be created together.
        UpDownNumeroOggettiDaCreare.Minimum = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente_MinValue
        UpDownNumeroOggettiDaCreare.Maximum = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente
        UpDownNumeroOggettiDaCreare.Value = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente_MinValue

        ' A running counter gives consecutive TabIndex values in the listed order. The description
        ' gets 0, the up-down 1, the tab control 2, and so on down to TextBoxNote, which gets 38.
        Dim indiceTabIndex As Integer = 0

        TextBoxDescrizioneHardware.TabIndex = indiceTabIndex : indiceTabIndex += 1
        UpDownNumeroOggettiDaCreare.TabIndex = indiceTabIndex : indiceTabIndex += 1


        TabControlHardware.TabIndex = indiceTabIndex : indiceTabIndex += 1
        CheckBoxAttivaAggiornamentoAutomatico.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxDominioWorkgroup.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxNomeNetBIOS.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxIndirizzoMAC.TabIndex = indiceTabIndex : indiceTabIndex += 1
        ImageComboTipiHardware.TabIndex = indiceTabIndex : indiceTabIndex += 1
        ImageComboProduttoriHardware.TabIndex = indiceTabIndex : indiceTabIndex += 1
        ImageComboModelliHardware.TabIndex = indiceTabIndex : indiceTabIndex += 1
        ElencoDocumentiModelloHardware.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxIndirizzoIP.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxVersioneBIOS.TabIndex = indiceTabIndex : indiceTabIndex += 1
        CalendarioPersonalizzatoDataBIOS.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxPasswordBIOS.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxRAM.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxNumeroCPU.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxTipoCPU.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxVelocitàCPU.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxNomeSistemaOperativo.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxVersioneSistemaOperativo.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxServicePackSistemaOperativo.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxLinguaSistemaOperativo.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxNumeroBolla.TabIndex = indiceTabIndex : indiceTabIndex += 1
        CalendarioPersonalizzatoDataBolla.TabIndex = indiceTabIndex : indiceTabIndex += 1
        ImageComboFornitori.TabIndex = indiceTabIndex : indiceTabIndex += 1
        ImageComboCentriCosto.TabIndex = indiceTabIndex : indiceTabIndex += 1
        ImageComboCentriSubCosto.TabIndex = indiceTabIndex : indiceTabIndex += 1
        ImageComboCentriSubSubCosto.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxMatricola.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxSerialNumber.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxDurataGaranziaMesi.TabIndex = indiceTabIndex : indiceTabIndex += 1
        CalendarioPersonalizzatoDataDecorrenzaGaranzia.TabIndex = indiceTabIndex : indiceTabIndex += 1
        ImageComboGruppiSupporto.TabIndex = indiceTabIndex : indiceTabIndex += 1
        CheckBoxAttivaAssistenzaHardware.TabIndex = indiceTabIndex : indiceTabIndex += 1
        ImageComboContratti.TabIndex = indiceTabIndex : indiceTabIndex += 1
        ImageComboTipiPriorità.TabIndex = indiceTabIndex : indiceTabIndex += 1
        ImageComboTipiCopertura.TabIndex = indiceTabIndex : indiceTabIndex += 1
        TextBoxNote.TabIndex = indiceTabIndex

        ' Every text field starts empty, and hardware assistance starts ticked.
        TextBoxDescrizioneHardware.Text = ""
        TextBoxDominioWorkgroup.Text = ""
        TextBoxNomeNetBIOS.Text = ""
        TextBoxIndirizzoMAC.Text = ""
        TextBoxIndirizzoIP.Text = ""
        TextBoxVersioneBIOS.Text = ""
        TextBoxPasswordBIOS.Text = ""
        TextBoxRAM.Text = ""
        TextBoxNumeroCPU.Text = ""
        TextBoxTipoCPU.Text = ""
        TextBoxVelocitàCPU.Text = ""
        TextBoxNomeSistemaOperativo.Text = ""
        TextBoxVersioneSistemaOperativo.Text = ""
        TextBoxServicePackSistemaOperativo.Text = ""
        TextBoxLinguaSistemaOperativo.Text = ""
        TextBoxNumeroBolla.Text = ""
        TextBoxMatricola.Text = ""
        TextBoxSerialNumber.Text = ""
        TextBoxDurataGaranziaMesi.Text = ""
        CheckBoxAttivaAssistenzaHardware.Checked = True
        TextBoxNote.Text = ""

        ' RefreshHardware is called after the fields are cleared and while FinestraInCaricamento
        ' is still True.
        RefreshHardware()

        FinestraInCaricamento = False
    End Sub


    ''' <summary>
    ''' Fills every label, tab and check-box caption from the resources, so the displayed language
    ''' follows the resource set in use. It is public, so it can be run again after Load.
    ''' TabDatiTecnici is the only tab page that gets no text here.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        LabelDescrizioneHardware.Text = My.Resources.Descrizione_oggetto
        LabelNumeroOggettiDaCreare.Text = My.Resources.Oggetti_da_creare

        TabGenerale.Text = My.Resources.Generale
        TabModello.Text = My.Resources.Modello
        TabContabilità.Text = My.Resources.Contabilità
        TabAssistenza.Text = My.Resources.Assistenza
        TabSLA.Text = My.Resources.SLA
        TabDocumenti.Text = My.Resources.Documenti

        CheckBoxAttivaAggiornamentoAutomatico.Text = My.Resources.Abilita_rilevazione_automatica
        GroupBoxAggiornamentoNetBIOS.Text = My.Resources.Identificazione_per_nome_NetBIOS
        LabelDominioWorkgroup.Text = My.Resources.Dominio
        LabelNomeNetBIOS.Text = My.Resources.Nome_NetBIOS
        GroupBoxAggiornamentoMACAddress.Text = My.Resources.Identificazione_per_MAC_address
        LabelIndirizzoMAC.Text = My.Resources.Indirizzo_MAC
        LabelTipiHardware.Text = My.Resources.Tipo_oggetto
        LabelDocumentiModello.Text = My.Resources.Documenti
        LabelIndirizzoIPv4.Text = My.Resources.Indirizzo_IPv4
        LabelVersioneBIOS.Text = My.Resources.Versione_BIOS
        LabelDataBIOS.Text = My.Resources.Data_BIOS
        LabelPasswordBIOS.Text = My.Resources.Password_BIOS
        LabelRAM.Text = My.Resources.RAM
        LabelNumeroCPU.Text = My.Resources.CPU
        LabelTipoCPU.Text = My.Resources.Tipo_CPU
        ' The speed caption joins two resources, adding the lower-cased unit in brackets after the
        ' word, in the form "speed (mhz)".
        LabelVelocitàCPU.Text = My.Resources.Velocità & " (" & My.Resources.Mhz.ToLower & ")"
        LabelNomeSistemaOperativo.Text = My.Resources.Sistema_operativo
        LabelVersioneSistemaOperativo.Text = My.Resources.Versione
        LabelServicePackSistemaOperativo.Text = My.Resources.Service_pack
        LabelLinguaSistemaOperativo.Text = My.Resources.Lingua
        LabelNumeroBolla.Text = My.Resources.Numero_documento
        LabelDataBolla.Text = My.Resources.Data_documento
        LabelFornitori.Text = My.Resources.Fornitore
        LabelCentriCosto.Text = My.Resources.Centro_di_costo
        LabelCentriSubCosto.Text = My.Resources.Centro_di_sub_costo
        LabelCentriSubSubCosto.Text = My.Resources.Centro_di_sub_sub_costo
        LabelGruppiSupporto.Text = My.Resources.Gruppo_supporto
        CheckBoxAttivaAssistenzaHardware.Text = My.Resources.Attiva_assistenza
        LabelDurataGaranziaMesi.Text = My.Resources.Mesi
        LabelDataDecorrenzaGaranzia.Text = My.Resources.Decorrenza_garanzia
        LabelMatricola.Text = My.Resources.Asset_tag
        LabelSerialNumber.Text = My.Resources.Serial_number
        LabelContratti.Text = My.Resources.Contratto
        LabelTipiPriorità.Text = My.Resources.Priorità
        LabelTipiCopertura.Text = My.Resources.Copertura
        LabelMinutiResponse2.Text = My.Resources.Risposta
        LabelMinutiFix2.Text = My.Resources.Fix
        ' The visible picture and the first hidden picture share the calendar image. The second
        ' hidden picture gets the crossed-out calendar variant.
        PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO

        LabelNote.Text = My.Resources.Note

    End Sub

#End Region

End Class
