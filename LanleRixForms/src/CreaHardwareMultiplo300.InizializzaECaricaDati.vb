' Gives the multi-hardware creation control its set-up. It opens database and registry access
' once, resets the selection state for a given location, and prepares the form's controls when it
' loads. It also exposes cleaned-up network identity values and reads page data for the selected
' print module. The expected order is CaricaDati (which calls InizializzaControllo) before the
' Load event. Only when CaricaDati has run does CaricamentoDatiEseguito make Load reorder the
' tabs. InizializzaControllo fills the server, database and timeout fields, and
' RecuperaDatiModuloStampa depends on them.
Imports LanleRix.ModuloFunzioni

Imports LanleRix.IconeHardware

Imports LanleRix.Registry

Imports LanleRix.StoredProcedures

Partial Public Class CreaHardwareMultiplo300
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The body runs only on the first call, because the flag guarding it is never reset here.
    ''' Later calls, even with a different server, database or timeout, change nothing, so the first
    ''' parameters remain in effect for the life of the control.
    ''' </summary>
    Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        ' The flag is raised before the library objects are built and the database is read.
        If SwControlloInizializzato_internal = False Then
            '
            '*** Dichiarazione che il controllo è stato caricato
            '
            SwControlloInizializzato_internal = True
            '*** Inizializzo le librerie
            '
            ChiaviRegistro_internal = New ChiaviRegistro
            ' The timeout goes to this shared SP and is also saved below. RecuperaDatiModuloStampa
            ' later builds its own SP instance from the saved copy.
            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone
            '
            NomeServer_internal = NomeServer
            ' The server and database names are stored so that every later query in the control,
            ' including the print-module lookup, targets the same database.
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            '
            '-------------------------------- Rilevazione delle chiavi di registro sulla WorkStation -------------------------------------
            '
            '*** Versione del database
            '
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)
            '
            '*** Recupero la configurazione corrente del LanleRix relativa all'applicazione virtuale
            '
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)
            '
            '*** Formato data e ora lunga
            '
            FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
            '
            '*** Formato data lunga
            '
            FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
            '
            '*** Formato data e ora breve
            '
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
            '
            '*** Formato data breve
            '
            FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve
            '
        End If
    End Sub
    ''' <summary>
    ''' Each call runs the one-time initialization, stores the seven location Guids and puts all
    ''' eleven selection Guids back to GUID_SISTEMA. It then re-enables the matching combos.
    ''' FinestraInCaricamento stays True for the whole sequence and is cleared at the end. Setting
    ''' CaricamentoDatiEseguito last is what lets a later Load event reorder the tab pages.
    ''' </summary>
    Sub CaricaDati(ByVal NomeServer As String, _
    ByVal NomeDataBase As String, _
    ByVal ConnectionTimeOut As Short, _
    ByVal Organizzazione As Guid, _
    ByVal Area As Guid, _
    ByVal Sito As Guid, _
    ByVal Building As Guid, _
    ByVal Piano As Guid, _
    ByVal Room As Guid, _
    ByVal Postazione As Guid)
        '
        '*** Inizializzo il controllo per i parametri utente
        '
        InizializzaControllo(NomeServer, _
                             NomeDataBase, _
                             ConnectionTimeOut)
        '
        '*** Attivo il flag che indica il caricamento della finestra di modifica
        '
        FinestraInCaricamento = True
        '
        '*** Carico nelle proprietà interne i Guid della configurazione ambientale
        '
        SIDOrganizzazione = Organizzazione
        ' The location Guids are stored exactly as passed, with no check. An empty Guid is kept as
        ' it is.
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione
        '
        '*** Resetto i valori dei tipi
        '
        SIDTipoHardware = GUID_SISTEMA
        ' Every selection Guid is reset to GUID_SISTEMA, so a second call for another location
        ' does not carry over type, model, cost centre, contract or supplier choices made earlier.
        SIDProduttoreHardware = GUID_SISTEMA
        SIDModelloHardware = GUID_SISTEMA
        SIDCentroCosto = GUID_SISTEMA
        SIDCentroSubCosto = GUID_SISTEMA
        SIDCentroSubSubCosto = GUID_SISTEMA
        SIDContratto = GUID_SISTEMA
        SIDCopertura = GUID_SISTEMA
        SIDPriorità = GUID_SISTEMA
        SIDFornitore = GUID_SISTEMA
        SIDGruppoSupporto = GUID_SISTEMA
        '
        '*** Abilito tutti i tipi
        '
        Me.ImageComboTipiHardware.Enabled = True
        ' All eleven selection combos are enabled unconditionally, undoing any disabling left from
        ' a previous load.
        Me.ImageComboProduttoriHardware.Enabled = True
        Me.ImageComboModelliHardware.Enabled = True
        Me.ImageComboFornitori.Enabled = True
        Me.ImageComboGruppiSupporto.Enabled = True
        Me.ImageComboContratti.Enabled = True
        Me.ImageComboTipiPriorità.Enabled = True
        Me.ImageComboTipiCopertura.Enabled = True
        Me.ImageComboCentriCosto.Enabled = True
        Me.ImageComboCentriSubCosto.Enabled = True
        Me.ImageComboCentriSubSubCosto.Enabled = True
        '
        '*** Riattivo il flag che indica la fine del caricamento e l'effettiva esecuzione del codice,
        '*** in quanto l'impostazione a partire di un configurazione ambientale azzera i valori iniziale dei componenti
        '
        FinestraInCaricamento = False
        '
        '*** Attivo la variabile che indica l'esecuzione delle regole di caricamento dei dati
        '
        CaricamentoDatiEseguito = True
    End Sub
    ''' <summary>
    ''' The setter stores the text unchanged. The getter passes it through TogliCaratteriDaStringa
    ''' with a single space each time it is read, so the stored value stays raw and the cleaning
    ''' happens on output.
    ''' </summary>
    Public Property IndirizzoIPv4() As String
        Get
            Return TogliCaratteriDaStringa(IndirizzoIPv4Interno, " ")
        End Get
        Set(ByVal Value As String)
            IndirizzoIPv4Interno = Value
        End Set
    End Property
    ''' <summary>
    ''' Same read-time handling as the IPv4 property: the raw value is kept and processed with a
    ''' space argument on every Get.
    ''' </summary>
    Public Property IndirizzoIPv6() As String
        Get
            Return TogliCaratteriDaStringa(IndirizzoIPv6Interno, " ")
        End Get
        Set(ByVal Value As String)
            IndirizzoIPv6Interno = Value
        End Set
    End Property
    ''' <summary>
    ''' Has no setter. Each read converts the stored domain with ConvertiADominioNetBIOS and then
    ''' trims surrounding spaces from the result.
    ''' </summary>
    Public ReadOnly Property DominioWorkGroup() As String
        Get
            Return Trim(ConvertiADominioNetBIOS(DominioWorkgroupInterno))
        End Get
    End Property
    ''' <summary>
    ''' Each read upper-cases and trims, so a stored " pc01 " is returned as "PC01".
    ''' </summary>
    Public ReadOnly Property NomeNetBIOS() As String
        Get
            Return Trim(UCase(NomeNetBIOSInterno))
        End Get
    End Property
    ''' <summary>
    ''' Each read upper-cases and trims, so a stored "00-1a-2b-3c-4d-5e " is returned as
    ''' "00-1A-2B-3C-4D-5E".
    ''' </summary>
    Public ReadOnly Property IndirizzoMAC() As String
        Get
            Return Trim(UCase(IndirizzoMACInterno))
        End Get
    End Property
    ''' <summary>
    ''' Opens a dedicated connection and runs two parameterized queries for
    ''' SIDModuloStampaHardwareSelezionato. The first stores the page count in
    ''' NumeroPagineNelModulo, the second stores PaginaWidth and PaginaHeight. A caught exception at
    ''' any step shows a message box, skips the remaining steps and makes the function return False.
    ''' If the module row is missing, only a message is shown: the result is still True and the page
    ''' size keeps its previous values.
    ''' </summary>
    Function RecuperaDatiModuloStampa() As Boolean

        ' Builds its own SP from the timeout saved at initialization, so InizializzaControllo must
        ' already have run or the server, database and timeout fields are still unset.
        Dim LogiXSPModuloStampa As New SP(ConnectionTimeOut_internal)

        Dim CnLanleRixModuloStampa As SqlClient.SqlConnection

        Dim CmdLanleRixModuloStampa As SqlClient.SqlCommand

        ' Starts as Nothing so the reader variable has a value before the conditional
        ' ExecuteReader calls assign it.
        Dim RsLanleRixModuloStampa As SqlClient.SqlDataReader = Nothing

        ' Starts False. Each Catch sets it, each later step checks it before running, and its
        ' negation becomes the return value.
        Dim Errore As Boolean

        Dim MessaggioErrore As String

        Dim SqlString As String

        '*** Creo la stringa di connessione
        '
        MessaggioErrore = ""
        SqlString = ""
        ' The connection object is created outside any Try. Only Open and the two ExecuteReader
        ' calls are guarded.
        CnLanleRixModuloStampa = New SqlClient.SqlConnection(LogiXSPModuloStampa.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        '
        '*** Apro la connessione
        '
        Try

            CnLanleRixModuloStampa.Open()

        Catch ex As Exception
            '
            '*** Errore durante l'apertura della connessione
            '
            Errore = True

            MessaggioErrore = ex.Message

        End Try
        '
        If Not Errore Then
            '
            '*** Recupero i dati base
            '
            SqlString = "Select count(*) as NumeroRecord"
            ' count(*) yields one row even when no pages exist, so in the normal case HasRows is
            ' True and the count may be 0.
            SqlString = SqlString & " from ModuliStampaPagine"
            SqlString = SqlString & " where SIDModuloStampa = @SIDModuloStampa"
            CmdLanleRixModuloStampa = New SqlClient.SqlCommand(SqlString, CnLanleRixModuloStampa)
            ' The Guid is bound as its string form through a parameter rather than joined into the
            ' SQL text.
            CmdLanleRixModuloStampa.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampaHardwareSelezionato.ToString)
            Try

                RsLanleRixModuloStampa = CmdLanleRixModuloStampa.ExecuteReader()
            Catch ex As Exception

                Errore = True

                MessaggioErrore = ex.Message

            End Try
            If Not Errore Then

                With RsLanleRixModuloStampa

                    If .HasRows Then

                        .Read()
                        ' Column 0 is the NumeroRecord count. A module with three page rows gives
                        ' NumeroPagineNelModulo = 3.
                        NumeroPagineNelModulo = .GetInt32(0)
                    End If
                    ' The reader must be closed before the next command on the same connection.
                    ' Without multiple active result sets, a SqlConnection allows only one open
                    ' reader at a time.
                    .Close()

                End With
                '
                '*** Recupero i dati del modulo
                '
                SqlString = "Select DescrizioneModuloStampa, TipoModulo, PaginaWidth, PaginaHeight"
                ' Four columns are selected, but only ordinals 2 and 3 (width and height) are read
                ' below. The description and module type are fetched and not used here.
                SqlString = SqlString & " from ModuliStampa"
                SqlString = SqlString & " where SIDModuloStampa = @SIDModuloStampa"
                ' A new command object is built on the same open connection, with its own copy of
                ' the same parameter.
                CmdLanleRixModuloStampa = New SqlClient.SqlCommand(SqlString, CnLanleRixModuloStampa)
                CmdLanleRixModuloStampa.Parameters.AddWithValue("@SIDModuloStampa", SIDModuloStampaHardwareSelezionato.ToString)
                Try

                    RsLanleRixModuloStampa = CmdLanleRixModuloStampa.ExecuteReader()
                Catch ex As Exception

                    Errore = True

                    MessaggioErrore = ex.Message

                End Try
                If Not Errore Then

                    With RsLanleRixModuloStampa

                        If .HasRows Then
                            '
                            .Read()
                            ' Ordinals follow the SELECT list: 2 is PaginaWidth and 3 is
                            ' PaginaHeight, each read as a 32-bit integer.
                            PaginaWidth = .GetInt32(2)
                            PaginaHeight = .GetInt32(3)
                        Else
                            '
                            MsgBox(My.Resources.Il_modulo_specificato_non_è_stato_trovato_nel_database,
                                   MsgBoxStyle.Critical,
                                   My.Resources.Attenzione)

                        End If
                        ' Closes the reader on both paths, whether or not the module was found.
                        .Close()

                    End With
                Else

                    ' Reports a failure of the page-size query. Execution then falls through to
                    ' close the connection.
                    MsgBox(MessaggioErrore,
                        MsgBoxStyle.Critical,
                        My.Resources.Attenzione)
                End If

            Else

                ' Reports a failure of the page-count query. The page-size query is skipped and
                ' the connection is still closed afterwards.
                MsgBox(MessaggioErrore,
                        MsgBoxStyle.Critical,
                        My.Resources.Attenzione)
            End If
            '
            CnLanleRixModuloStampa.Close()
        Else

            ' Open failed, so neither query ran and only the error text is shown.
            MsgBox(MessaggioErrore,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)
        End If
        '
        '*** Restituisco l'esito
        '
        RecuperaDatiModuloStampa = Not Errore
    End Function
    ''' <summary>
    ''' Bound to the control's own Load event through Handles MyBase.Load. It localizes the texts,
    ''' fixes date formats, optionally reorders the tabs, sets transparency, limits and tab order,
    ''' and clears the inputs. FinestraInCaricamento stays True throughout and is lowered only after
    ''' RefreshHardware has run.
    ''' </summary>
    Private Sub ModificaHardware_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '
        '*** Abilito il flag di caricamento della finestra
        '
        FinestraInCaricamento = True
        ' The resource texts are applied first. The warranty label's text is then overwritten
        ' further down in this handler.
        GlobalizzaControlli()
        '
        '*** Imposto i formati delle date
        '
        CalendarioPersonalizzatoDataBIOS.Format = DateTimePickerFormat.Short
        ' All three date pickers use the short date format.
        CalendarioPersonalizzatoDataBolla.Format = DateTimePickerFormat.Short
        CalendarioPersonalizzatoDataDecorrenzaGaranzia.Format = DateTimePickerFormat.Short
        '
        If CaricamentoDatiEseguito Then
            ' Only when CaricaDati ran before Load are the seven pages written back into fixed
            ' positions 0 to 6: General, Model, Technical data, Accounting, Support, SLA,
            ' Documents. Assigning by index needs at least seven pages in the collection.
            TabControlHardware.TabPages(0) = TabGenerale
            TabControlHardware.TabPages(1) = TabModello
            TabControlHardware.TabPages(2) = TabDatiTecnici
            TabControlHardware.TabPages(3) = TabContabilità
            TabControlHardware.TabPages(4) = TabAssistenza
            TabControlHardware.TabPages(5) = TabSLA
            TabControlHardware.TabPages(6) = TabDocumenti
        End If
        '
        '*** Imposto la trasparenza verso gli oggetti
        '
        '
        '*** Scheda Hardware
        '
        LabelDescrizioneHardware.BackColor = System.Drawing.Color.Transparent
        ' A transparent background lets each label show its parent's background instead of a solid
        ' block of colour.
        LabelNumeroOggettiDaCreare.BackColor = System.Drawing.Color.Transparent
        LabelTipiHardware.BackColor = System.Drawing.Color.Transparent
        LabelPartNumber.BackColor = System.Drawing.Color.Transparent
        LabelNoteModello.BackColor = System.Drawing.Color.Transparent
        LabelDocumentiModello.BackColor = System.Drawing.Color.Transparent
        LabelNote.BackColor = System.Drawing.Color.Transparent

        CheckBoxAttivaAssistenzaHardware.BackColor = System.Drawing.Color.Transparent
        LabelGruppiSupporto.BackColor = System.Drawing.Color.Transparent
        LabelDurataGaranziaMesi.BackColor = System.Drawing.Color.Transparent
        LabelDataDecorrenzaGaranzia.BackColor = System.Drawing.Color.Transparent
        LabelMatricola.BackColor = System.Drawing.Color.Transparent
        LabelSerialNumber.BackColor = System.Drawing.Color.Transparent
        LabelUUID.BackColor = System.Drawing.Color.Transparent
        ' On every Load the warranty label is reset to the "not present" resource text in black.
        LabelGaranzia.Text = My.Resources.Resources.Garanzia_non_presente
        LabelGaranzia.ForeColor = Color.Black
        CheckBoxAttivaAggiornamentoAutomatico.BackColor = System.Drawing.Color.Transparent
        LabelDominioWorkgroup.BackColor = System.Drawing.Color.Transparent
        LabelNomeNetBIOS.BackColor = System.Drawing.Color.Transparent
        LabelIndirizzoMAC.BackColor = System.Drawing.Color.Transparent
        LabelIndirizzoIPv4.BackColor = System.Drawing.Color.Transparent
        LabelIndirizzoIPv6.BackColor = System.Drawing.Color.Transparent
        '
        LabelVersioneBIOS.BackColor = System.Drawing.Color.Transparent
        ' The same transparency is applied to the labels on the technical-data page.
        LabelDataBIOS.BackColor = System.Drawing.Color.Transparent
        LabelPasswordBIOS.BackColor = System.Drawing.Color.Transparent
        LabelRAM.BackColor = System.Drawing.Color.Transparent
        LabelNumeroCPU.BackColor = System.Drawing.Color.Transparent
        LabelTipoCPU.BackColor = System.Drawing.Color.Transparent
        LabelVelocitàCPU.BackColor = System.Drawing.Color.Transparent
        LabelNomeSistemaOperativo.BackColor = System.Drawing.Color.Transparent
        LabelVersioneSistemaOperativo.BackColor = System.Drawing.Color.Transparent
        LabelServicePackSistemaOperativo.BackColor = System.Drawing.Color.Transparent
        LabelLinguaSistemaOperativo.BackColor = System.Drawing.Color.Transparent

        '
        LabelContratti.BackColor = System.Drawing.Color.Transparent
        ' The same transparency is applied to the labels on the SLA page.
        LabelTipiPriorità.BackColor = System.Drawing.Color.Transparent
        LabelTipiCopertura.BackColor = System.Drawing.Color.Transparent
        LabelMinutiResponse2.BackColor = System.Drawing.Color.Transparent
        LabelMinutiFix2.BackColor = System.Drawing.Color.Transparent
        '
        LabelNumeroBolla.BackColor = System.Drawing.Color.Transparent
        ' The same transparency is applied to the labels on the accounting page.
        LabelDataBolla.BackColor = System.Drawing.Color.Transparent
        LabelFornitori.BackColor = System.Drawing.Color.Transparent
        LabelCentriCosto.BackColor = System.Drawing.Color.Transparent
        '
        LabelCentriSubCosto.BackColor = System.Drawing.Color.Transparent
        LabelCentriSubSubCosto.BackColor = System.Drawing.Color.Transparent
        '
        '*** Imposto il valore del numero massimo di oggetti creabili
        '
        UpDownNumeroOggettiDaCreare.Minimum = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente_MinValue
        ' The bounds come from the registry settings read at initialization. Value is set last, to
        ' the minimum, so the counter always starts at the lowest allowed number of objects.
        UpDownNumeroOggettiDaCreare.Maximum = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente
        UpDownNumeroOggettiDaCreare.Value = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente_MinValue

        ' One running counter gives consecutive tab indices in the order listed, starting with
        ' TextBoxDescrizioneHardware 0, UpDown 1, TabControl 2 and the auto-update checkbox 3.
        ' Inserting a control in this sequence automatically shifts every index after it.
        Dim TabIdx As Integer = 0
        TextBoxDescrizioneHardware.TabIndex = TabIdx
        TabIdx += 1
        UpDownNumeroOggettiDaCreare.TabIndex = TabIdx
        TabIdx += 1
        TabControlHardware.TabIndex = TabIdx
        TabIdx += 1
        CheckBoxAttivaAggiornamentoAutomatico.TabIndex = TabIdx
        TabIdx += 1
        TextBoxDominioWorkgroup.TabIndex = TabIdx
        TabIdx += 1
        TextBoxNomeNetBIOS.TabIndex = TabIdx
        TabIdx += 1
        TextBoxIndirizzoMAC.TabIndex = TabIdx
        TabIdx += 1
        ImageComboTipiHardware.TabIndex = TabIdx
        TabIdx += 1
        ImageComboProduttoriHardware.TabIndex = TabIdx
        TabIdx += 1
        ImageComboModelliHardware.TabIndex = TabIdx
        TabIdx += 1
        TextBoxPartNumber.TabIndex = TabIdx
        TabIdx += 1
        TextBoxNoteModello.TabIndex = TabIdx
        TabIdx += 1
        ElencoDocumentiModelloHardware.TabIndex = TabIdx
        TabIdx += 1
        ' The sequence continues onto the technical-data fields, carrying on from the model fields
        ' just above.
        TextBoxIndirizzoIPv4.TabIndex = TabIdx
        TabIdx += 1
        TextBoxIndirizzoIPv6.TabIndex = TabIdx
        TabIdx += 1
        TextBoxVersioneBIOS.TabIndex = TabIdx
        TabIdx += 1
        CalendarioPersonalizzatoDataBIOS.TabIndex = TabIdx
        TabIdx += 1
        TextBoxPasswordBIOS.TabIndex = TabIdx
        TabIdx += 1
        TextBoxRAM.TabIndex = TabIdx
        TabIdx += 1
        TextBoxNumeroCPU.TabIndex = TabIdx
        TabIdx += 1
        TextBoxTipoCPU.TabIndex = TabIdx
        TabIdx += 1
        TextBoxVelocitàCPU.TabIndex = TabIdx
        TabIdx += 1
        TextBoxNomeSistemaOperativo.TabIndex = TabIdx
        TabIdx += 1
        TextBoxVersioneSistemaOperativo.TabIndex = TabIdx
        TabIdx += 1
        TextBoxServicePackSistemaOperativo.TabIndex = TabIdx
        TabIdx += 1
        TextBoxLinguaSistemaOperativo.TabIndex = TabIdx
        TabIdx += 1
        ' Accounting fields follow the technical-data fields, still in one continuous numbering.
        TextBoxNumeroBolla.TabIndex = TabIdx
        TabIdx += 1
        CalendarioPersonalizzatoDataBolla.TabIndex = TabIdx
        TabIdx += 1
        ImageComboFornitori.TabIndex = TabIdx
        TabIdx += 1
        ImageComboCentriCosto.TabIndex = TabIdx
        TabIdx += 1
        ImageComboCentriSubCosto.TabIndex = TabIdx
        TabIdx += 1
        ImageComboCentriSubSubCosto.TabIndex = TabIdx
        TabIdx += 1
        ' Support fields follow accounting, then the SLA combos. TextBoxNote gets the last index.
        CheckBoxAttivaAssistenzaHardware.TabIndex = TabIdx
        TabIdx += 1
        ImageComboGruppiSupporto.TabIndex = TabIdx
        TabIdx += 1
        TextBoxDurataGaranziaMesi.TabIndex = TabIdx
        TabIdx += 1
        CalendarioPersonalizzatoDataDecorrenzaGaranzia.TabIndex = TabIdx
        TabIdx += 1
        TextBoxMatricola.TabIndex = TabIdx
        TabIdx += 1
        TextBoxSerialNumber.TabIndex = TabIdx
        TabIdx += 1
        TextBoxUUID.TabIndex = TabIdx
        TabIdx += 1
        ImageComboContratti.TabIndex = TabIdx
        TabIdx += 1
        ImageComboTipiPriorità.TabIndex = TabIdx
        TabIdx += 1
        ImageComboTipiCopertura.TabIndex = TabIdx
        TabIdx += 1
        TextBoxNote.TabIndex = TabIdx
        '
        '*** Svuoto tutte le TextBox
        '
        TextBoxDescrizioneHardware.Text = ""
        ' Every text input is emptied on each Load, and the assistance checkbox is then forced to
        ' checked, so a reopened control starts from blank values.
        TextBoxPartNumber.Text = ""
        TextBoxNoteModello.Text = ""
        '
        TextBoxDominioWorkgroup.Text = ""
        ' The network identity fields are cleared too, so the IPv4, IPv6, NetBIOS and MAC
        ' properties start from empty text unless later code fills them.
        TextBoxNomeNetBIOS.Text = ""
        TextBoxIndirizzoMAC.Text = ""
        TextBoxIndirizzoIPv4.Text = ""
        TextBoxIndirizzoIPv6.Text = ""
        TextBoxVersioneBIOS.Text = ""
        TextBoxPasswordBIOS.Text = ""
        '
        TextBoxRAM.Text = ""
        TextBoxNumeroCPU.Text = ""
        TextBoxTipoCPU.Text = ""
        TextBoxVelocitàCPU.Text = ""
        TextBoxNomeSistemaOperativo.Text = ""
        TextBoxVersioneSistemaOperativo.Text = ""
        TextBoxServicePackSistemaOperativo.Text = ""
        TextBoxLinguaSistemaOperativo.Text = ""
        '
        TextBoxNumeroBolla.Text = ""
        '
        CheckBoxAttivaAssistenzaHardware.Checked = True
        '
        TextBoxDurataGaranziaMesi.Text = ""
        ' The clearing finishes here. RefreshHardware then runs while FinestraInCaricamento is
        ' still True.
        TextBoxMatricola.Text = ""
        TextBoxSerialNumber.Text = ""
        TextBoxUUID.Text = ""
        '
        TextBoxNote.Text = ""
        '
        '*** Rileggo l'hardware
        '
        RefreshHardware()
        '
        '*** Disattivo il flag di caricamento della finestra
        '
        FinestraInCaricamento = False

    End Sub
    ''' <summary>
    ''' Assigns the resource strings to labels, tab captions, group boxes and checkboxes, and the
    ''' resource images to the picture boxes. Load calls it before any other control set-up.
    ''' </summary>
    Sub GlobalizzaControlli()
        '
        '*** Scheda Hardware
        '
        LabelDescrizioneHardware.Text = My.Resources.Descrizione_oggetto
        LabelNumeroOggettiDaCreare.Text = My.Resources.Oggetti_da_creare

        '
        '*** Schede
        '
        TabGenerale.Text = My.Resources.Generale
        TabDatiTecnici.Text = My.Resources.Dati_tecnici
        TabModello.Text = My.Resources.Modello
        TabContabilità.Text = My.Resources.Contabilità
        TabAssistenza.Text = My.Resources.Assistenza
        TabSLA.Text = My.Resources.SLA
        TabDocumenti.Text = My.Resources.Documenti

        ' The auto-update checkbox and the two group boxes get their captions here, alongside the
        ' NetBIOS and MAC labels they contain.
        CheckBoxAttivaAggiornamentoAutomatico.Text = My.Resources.Abilita_rilevazione_automatica
        GroupBoxAggiornamentoNetBIOS.Text = My.Resources.Identificazione_per_nome_NetBIOS
        LabelDominioWorkgroup.Text = My.Resources.Dominio
        LabelNomeNetBIOS.Text = My.Resources.Nome_NetBIOS
        GroupBoxAggiornamentoMACAddress.Text = My.Resources.Identificazione_per_MAC_address
        LabelIndirizzoMAC.Text = My.Resources.Indirizzo_MAC
        LabelTipiHardware.Text = My.Resources.Tipo_oggetto
        LabelPartNumber.Text = My.Resources.Part_number
        LabelNoteModello.Text = My.Resources.Note_modello
        ' The model documents label reuses the same Documenti resource as the Documents tab
        ' caption.
        LabelDocumentiModello.Text = My.Resources.Documenti
        LabelIndirizzoIPv4.Text = My.Resources.Indirizzo_IPv4
        LabelIndirizzoIPv6.Text = My.Resources.Indirizzo_IPv6
        LabelVersioneBIOS.Text = My.Resources.Versione_BIOS
        LabelDataBIOS.Text = My.Resources.Data_BIOS
        LabelPasswordBIOS.Text = My.Resources.Password_BIOS
        LabelRAM.Text = My.Resources.RAM
        ' The CPU count label shows the plain CPU resource.
        LabelNumeroCPU.Text = My.Resources.CPU
        LabelTipoCPU.Text = My.Resources.Tipo_CPU
        ' The caption is built from two resources. If they held "Speed" and "MHz", the label would
        ' read "Speed (mhz)" because the unit is lower-cased.
        LabelVelocitàCPU.Text = My.Resources.Velocità & " (" & My.Resources.Mhz.ToLower & ")"
        LabelNomeSistemaOperativo.Text = My.Resources.Sistema_operativo
        LabelVersioneSistemaOperativo.Text = My.Resources.Versione
        LabelServicePackSistemaOperativo.Text = My.Resources.Service_pack
        LabelLinguaSistemaOperativo.Text = My.Resources.Lingua

        ' The delivery-note number and date labels use the generic document number and date
        ' resources.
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
        ' The Matricola label shows the Asset_tag resource.
        LabelMatricola.Text = My.Resources.Asset_tag
        LabelSerialNumber.Text = My.Resources.Serial_number
        LabelUUID.Text = My.Resources.UUID
        LabelContratti.Text = My.Resources.Contratto
        LabelTipiPriorità.Text = My.Resources.Priorità
        LabelTipiCopertura.Text = My.Resources.Copertura
        LabelMinutiResponse2.Text = My.Resources.Risposta
        LabelMinutiFix2.Text = My.Resources.Fix
        '
        PictureBoxGrafico.Image = My.Resources.IMG_CALENDARIO
        ' Two picture boxes get the same calendar image, while the third gets the
        ' IMG_CALENDARIO_VIETATO variant.
        PictureBoxGraficoNascosto.Image = My.Resources.IMG_CALENDARIO
        PictureBoxGraficoNascostoVietato.Image = My.Resources.IMG_CALENDARIO_VIETATO
        '
        LabelNote.Text = My.Resources.Note

    End Sub
End Class
