' A WinForms user control edits one hardware record, or creates several at once, by reading the
' Hardware row into private fields and handing them to child editor controls, one per tab page.
' CaricaDati is the entry point: it initialises the shared helper objects once, stores the
' location SIDs, resets or loads the fields, reads the workstation's cost centres and then loads
' the child controls. After that the child controls hold the editable values, and
' SPHardwareCreaOModifica and most public properties read them from there.
' SwControlloInCaricamento_internal is shared by the loading routines and the change handlers, so
' values this control fills in itself do not raise ValoriModificati. Selecting a tab renders only
' that page's child control, and the objects-to-create spinner switches the child controls between
' single- and multi-object mode.
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa

Public Class ControlloOggettoHardware350

    ''' <summary>
    ''' Upper-case names of the tab pages. TabControlPostazione_Selected upper-cases the selected
    ''' page's Name and compares it with these constants. If a page is renamed in the designer, its
    ''' constant must be renamed too, or that page's child control is never marked for rendering.
    ''' </summary>
    Private Const TAB_PAGE_GENERALE As String = "TABPAGEGENERALE"
    Private Const TAB_PAGE_CONTROLLO_REMOTO As String = "TABPAGECONTROLLOREMOTO"
    Private Const TAB_PAGE_MODELLO As String = "TABPAGEMODELLO"
    Private Const TAB_PAGE_DATI_TECNICI As String = "TABPAGEDATITECNICI"
    Private Const TAB_PAGE_DATI_ECONOMICI As String = "TABPAGEDATIECONOMICI"
    Private Const TAB_PAGE_CENTRI_DI_COSTO As String = "TABPAGECENTRIDICOSTO"
    Private Const TAB_PAGE_SUPPORTO_INTERNO As String = "TABPAGESUPPORTOINTERNO"
    Private Const TAB_PAGE_SUPPORTO_ESTERNO As String = "TABPAGESUPPORTOESTERNO"
    Private Const TAB_PAGE_FLAG As String = "TABPAGEFLAG"
    Private Const TAB_PAGE_DOCUMENTI As String = "TABPAGEDOCUMENTI"
    Private Const TAB_PAGE_NOTE As String = "TABPAGENOTE"

    ''' <summary>
    ''' True while this control writes values on its own: during CaricaDatiControllo,
    ''' CaricaDatiCentriCostoPostazione and the description reset in ResettaDatiControllo. The
    ''' change handlers test it so that such writes are not reported through ValoriModificati as
    ''' user edits.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' Set by the first InizializzaControllo call, so the helper objects, the configuration and the
    ''' tab layout are built once per instance of the control.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    ''' <summary>
    ''' Connection data captured at initialisation and reused by both queries, the save calls and
    ''' every CaricaDati call made on the child controls.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Database version read once at initialisation and passed to OggettoHardwareUnico before a
    ''' single-object save.
    ''' </summary>
    Private VersioneDatabase_internal As Version
    ''' <summary>
    ''' Helper that builds connection strings, reads configuration and runs the create-or-modify
    ''' procedure. Its ErroreProcedura and DescrizioneErrore are read right after the save call to
    ''' decide the outcome.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private ChiaviRegistro_internal As ChiaviRegistro
    ''' <summary>
    ''' Application configuration. When it equals SMALLBUSINESS, the internal and external support
    ''' pages are disposed during initialisation.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni

    ''' <summary>
    ''' Location chain of the hardware, from organisation down to workstation, as received by
    ''' CaricaDati. Nothing in this control changes these values, and they are sent unchanged to
    ''' both save paths.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDArea_internal As Guid
    Private SIDSito_internal As Guid
    Private SIDBuilding_internal As Guid
    Private SIDPiano_internal As Guid
    Private SIDRoom_internal As Guid
    Private SIDPostazione_internal As Guid
    ''' <summary>
    ''' Key of the hardware being edited. GUID_NULLO marks a new object: it chooses between reset
    ''' and database load, and decides whether the objects-to-create spinner is shown.
    ''' </summary>
    Private SIDHardware_internal As Guid

    ''' <summary>
    ''' Values loaded from the Hardware row or set by ResettaDatiControllo and then handed to the
    ''' child controls. Once those controls are loaded, the saved values come from the controls, not
    ''' from these fields.
    ''' </summary>
    Private AttivaAggiornamentoAutomatico_internal As Boolean
    Private DominioWorkgroup_internal As String
    Private NomeNetBIOS_internal As String
    Private DataUltimoAggiornamentoAutomatico_internal As Date

    Private SIDTipoHardware_internal As Guid
    Private SIDProduttoreHardware_internal As Guid
    Private SIDModelloHardware_internal As Guid
    ''' <summary>
    ''' Manufacturer and model descriptions as detected, kept apart from the selected SIDs and
    ''' passed together with them to the model child control.
    ''' </summary>
    Private DescrizioneProduttoreRilevata_internal As String
    Private DescrizioneModelloRilevata_internal As String

    Private VersioneBIOS_internal As String
    Private DataBIOS_internal As Date
    Private PasswordBIOS_internal As String
    ''' <summary>
    ''' RAM is read with GetInt64 and the CPU counts and speed with GetInt16. These field types must
    ''' therefore match the column types of the Hardware table, or the typed reads throw.
    ''' </summary>
    Private RAM_internal As Long
    Private NumeroCPU_internal As Short
    Private NumeroCore_internal As Short
    Private NumeroVCPU_internal As Short
    Private TipoCPU_internal As String
    Private VelocitàCPU_internal As Short
    Private NomeSistemaOperativo_internal As String
    Private VersioneSistemaOperativo_internal As String
    Private ServicePackSistemaOperativo_internal As String
    Private LinguaSistemaOperativo_internal As String
    Private IMEI_internal As String
    Private IMEI2_internal As String
    Private MSISDN_internal As String
    Private PIN_internal As String
    Private PUK_internal As String
    Private DataUltimaLogin_internal As Date
    Private LoginUtente_internal As String
    Private NomeUtente_internal As String

    ''' <summary>
    ''' Inheritance switches: the owner workstation can follow the hardware's own workstation, and
    ''' the cost centres can follow the owner. The check box handlers keep these two fields equal to
    ''' the check boxes.
    ''' </summary>
    Private EreditaProprietarioDaPostazione_internal As Boolean
    Private EreditaCentriCostoDaProprietario_internal As Boolean
    Private SIDPostazioneProprietario_internal As Guid
    Private SIDCentroCosto_internal As Guid
    Private SIDCentroSubCosto_internal As Guid
    Private SIDCentroSubSubCosto_internal As Guid
    ''' <summary>
    ''' Cost centres of the hardware's workstation, read from Postazioni by
    ''' CaricaDatiCentriCostoPostazione. They are used when both inheritance check boxes are ticked,
    ''' instead of the hardware's own centres above.
    ''' </summary>
    Private SIDCentroCostoPostazione_internal As Guid
    Private SIDCentroSubCostoPostazione_internal As Guid
    Private SIDCentroSubSubCostoPostazione_internal As Guid

    ''' <summary>
    ''' Internal support settings: an on/off switch, two group-type SIDs and a group SID, handed to
    ''' the internal support child control.
    ''' </summary>
    Private AttivaAssistenza_internal As Boolean
    Private SIDTipoGruppoSupporto1_internal As Guid
    Private SIDTipoGruppoSupporto2_internal As Guid
    Private SIDGruppoSupporto_internal As Guid

    ''' <summary>
    ''' Purchase and guarantee data plus identifying codes, handed to the economic-data child
    ''' control. Matricola, both serial numbers and UUID are also checked for uniqueness before a
    ''' single save.
    ''' </summary>
    Private NumeroBolla_internal As String
    Private DataBolla_internal As Date
    Private SIDFornitoreAcquisto_internal As Guid
    Private DurataGaranziaMesi_internal As Byte
    Private DataDecorrenzaGaranzia_internal As Date
    Private Matricola_internal As String
    Private SerialNumber_internal As String
    Private SerialNumber2_internal As String
    Private UUID_internal As Guid
    ''' <summary>
    ''' Codes as detected, stored next to the entered ones. They are passed to the economic-data
    ''' child control but are not among the save arguments.
    ''' </summary>
    Private MatricolaRilevata_internal As String
    Private SerialNumberRilevato_internal As String
    Private UUIDRilevato_internal As Guid
    ''' <summary>
    ''' Three flag slots, each made of a flag SID and its own note text, handed to the flag child
    ''' control.
    ''' </summary>
    Private SIDFlag1Hardware_internal As Guid
    Private NoteFlag1Hardware_internal As String
    Private SIDFlag2Hardware_internal As Guid
    Private NoteFlag2Hardware_internal As String
    Private SIDFlag3Hardware_internal As Guid
    Private NoteFlag3Hardware_internal As String

    ''' <summary>
    ''' External support settings: supplier, contract, priority and coverage SIDs, handed to the
    ''' external support child control.
    ''' </summary>
    Private SIDFornitoreSupporto_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDPriorità_internal As Guid
    Private SIDCopertura_internal As Guid

    Private Note_internal As String

    ''' <summary>
    ''' Audit values shown by the notes child control. The two logins come from suser_sname in the
    ''' query and fall back to a fixed placeholder when it returns nothing.
    ''' </summary>
    Private DataModifica_internal As Date
    Private LoginOperatoreModifica_internal As String
    Private DataCreazione_internal As Date
    Private LoginOperatoreCreazione_internal As String
    ''' <summary>
    ''' Raised for value changes while no load by this control is running: description edits,
    ''' spinner changes and changes forwarded from the child controls.
    ''' </summary>
    Public Event ValoriModificati()
    ''' <summary>
    ''' Raised after a single-object save whose procedure reported no error. The multi-object path
    ''' does not raise it.
    ''' </summary>
    Public Event ValoriSalvati()
    Public Event RichiestaModificaPuntatorePostazione(ByVal SIDPostazione As Guid)

    ''' <summary>
    ''' Builds the objects the rest of the control depends on. Only the first call does any work;
    ''' later calls return at once even with a different server or database, so the first CaricaDati
    ''' fixes the connection for the lifetime of the control.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String,
                                     ByVal ConnectionTimeOut As Short)

        'Se il controllo non è già stato inizializzato, lo fa

        If Not SwControlloInizializzato_internal Then
            ' Set before the work starts, so the block is entered at most once.
            SwControlloInizializzato_internal = True

            'Valorizza gli oggetti di classe

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' LogiXSP_internal and, below, ModuliComuni_internal both receive the same timeout
            ' passed to CaricaDati.
            LogiXSP_internal = New SP(ConnectionTimeOut_internal)

            ' Kept for OggettoHardwareUnico in SPHardwareCreaOModifica.
            VersioneDatabase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDatabase_internal)

            ChiaviRegistro_internal = New ChiaviRegistro

            ' Read before the tab pages are touched, because it decides whether the two support
            ' pages remain.
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDatabase_internal)

            ' Provides OggettoHardwareUnico, the uniqueness check run before a single-object save.
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

            'Se è attiva la configurazione light, elimina la tabpage di supporto interno ed esterno

            If ConfigurazioneLanleRix_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then
                ' Disposing both pages removes them from the tab control. Their names then never
                ' reach TabControlPostazione_Selected, so their child controls are never marked
                ' for rendering.
                TabPageSupportoInterno.Dispose()
                TabPageSupportoEsterno.Dispose()
            End If

            'Nasconde tutti i sottocontrolli di modifica dati in modo che non possano essere visualizzati nel tabcontrol

            NascondiSottocontrolli()

            'Attiva solamente il controllo generale che viene visualizzato nella prima tabpage del tabcontrol

            ControlloOggettoHardwareDatiRentador350.ControlloDaRenderizzare = True

        End If

    End Sub

    ''' <summary>
    ''' Public entry point. It must run before the properties or the save method are used, because
    ''' it creates LogiXSP_internal and loads the child controls. The steps run in a fixed order,
    ''' and each uses fields set by the previous ones: initialisation, location SIDs, spinner setup,
    ''' reset or database load, workstation cost centres, child controls.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String,
                          ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid,
                          ByVal SIDArea As Guid, ByVal SIDSito As Guid,
                          ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid,
                          ByVal SIDRoom As Guid, ByVal SIDPostazione As Guid, ByVal SIDHardware As Guid)


        'Inizializza il controllo se non è stato eseguito

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        'Valorizza la descrizione dell'hardware e le variabili globali di classe

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDArea_internal = SIDArea
        SIDSito_internal = SIDSito
        SIDBuilding_internal = SIDBuilding
        SIDPiano_internal = SIDPiano
        SIDRoom_internal = SIDRoom
        SIDPostazione_internal = SIDPostazione
        SIDHardware_internal = SIDHardware

        'Se il valore di SIDHardware è trasmesso pari a GUIDNULLO allora stiamo creando un nuovo hardware

        If SIDHardware_internal <> ModuloFunzioni.GUID_NULLO Then

            'Nasconde le indicazioni sul numero di oggetti da creare non visibili in modifica

            LabelDescrizioneOggettiDaCreare.Hide()
            NumericUpDownOggettiDaCreare.Hide()

        Else

            'Altrimenti abilita la funzionalità di creazione massiva impostando i limiti nel controllo

            NumericUpDownOggettiDaCreare.Minimum = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente_MinValue
            NumericUpDownOggettiDaCreare.Maximum = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente
            NumericUpDownOggettiDaCreare.Value = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente_MinValue

        End If

        ' Same test as above, repeated to choose where the fields come from.
        If SIDHardware_internal = ModuloFunzioni.GUID_NULLO Then

            'La Postazione è nuova: utilizzo le variabili valorizzate di default

            ResettaDatiControllo()

        Else

            'La Postazione è preesistente: carico i dati dal database

            CaricaDatiControllo()

        End If

        ' Runs for new and existing objects alike, because the cost-centre check box handler needs
        ' the workstation centres whichever way the fields were filled.
        CaricaDatiCentriCostoPostazione()

        ' Last step: the child controls receive the fields just loaded or reset.
        CaricaDatiSottocontrolli()

    End Sub

    ''' <summary>
    ''' Handles this control's own Load event. It applies the localised texts, then numbers the tab
    ''' order from 0 upward: description box, spinner, tab control, then the child controls in page
    ''' order.
    ''' </summary>
    Private Sub ControlloPostazione350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        LabelDescrizioneDescrizioneHardware.BackColor = Color.Transparent

        LabelDescrizioneOggettiDaCreare.BackColor = Color.Transparent

        ' Example: the description box gets 0, the spinner 1, the tab control 2 and the
        ' general-page child control 3. Each later control gets one more than the one before.
        Dim OrdineTab As Integer = 0

        TextBoxDescrizioneHardware.TabIndex = OrdineTab
        OrdineTab += 1

        NumericUpDownOggettiDaCreare.TabIndex = OrdineTab
        OrdineTab += 1

        TabControlOggettoHardware.TabIndex = OrdineTab
        OrdineTab += 1

        ControlloOggettoHardwareDatiRentador350.TabIndex = OrdineTab
        OrdineTab += 1

        ControlloOggettoHardwareControlloRemoto350.TabIndex = OrdineTab
        OrdineTab += 1

        ControlloOggettoHardwareTipoHardware350.TabIndex = OrdineTab
        OrdineTab += 1

        ControlloOggettoHardwareDatiTecnici350.TabIndex = OrdineTab
        OrdineTab += 1

        ControlloOggettoHardwareDatiEconomici350.TabIndex = OrdineTab
        OrdineTab += 1

        ControlloGenericoCentriDiCosto350.TabIndex = OrdineTab
        OrdineTab += 1

        CheckBoxEreditaProprietarioDaPostazione.TabIndex = OrdineTab
        OrdineTab += 1

        ControlloGenericoSceltaPostazioneProprietario350.TabIndex = OrdineTab
        OrdineTab += 1

        CheckBoxEreditaCentriCostoDaProprietario.TabIndex = OrdineTab
        OrdineTab += 1

        ControlloGenericoCentriDiCosto350.TabIndex = OrdineTab
        OrdineTab += 1

        ControlloGenericoSupportoInterno350.TabIndex = OrdineTab
        OrdineTab += 1

        ControlloGenericoSupportoEsterno350.TabIndex = OrdineTab
        OrdineTab += 1

        ControlloOggettoHardwareFlag350.TabIndex = OrdineTab
        OrdineTab += 1

        ControlloOggettoHardwareDocumenti350.TabIndex = OrdineTab
        OrdineTab += 1

        ControlloGenericoNote350.TabIndex = OrdineTab

    End Sub

    ''' <summary>
    ''' Sets labels, tab captions and check box texts from My.Resources, so the interface follows
    ''' the resource set chosen for the current UI culture.
    ''' </summary>
    Private Sub GlobalizzaControlli()

        LabelDescrizioneDescrizioneHardware.Text = My.Resources.Descrizione_oggetto
        LabelDescrizioneOggettiDaCreare.Text = My.Resources.Oggetti_da_creare

        'Tab

        TabPageGenerale.Text = My.Resources.Generale
        TabPageControlloRemoto.Text = My.Resources.Controllo_remoto
        TabPageModello.Text = My.Resources.Modello
        TabPageDatiTecnici.Text = My.Resources.Dati_tecnici
        TabPageDatiEconomici.Text = My.Resources.Dati_economici
        TabPageCentriDiCosto.Text = My.Resources.Centri_di_costo
        CheckBoxEreditaProprietarioDaPostazione.Text = My.Resources.Eredita_proprietario_da_postazione
        CheckBoxEreditaCentriCostoDaProprietario.Text = My.Resources.Eredita_centri_di_costo_da_proprietario
        TabPageSupportoInterno.Text = My.Resources.Supporto_interno
        TabPageSupportoEsterno.Text = My.Resources.Supporto_esterno
        TabPageFlag.Text = My.Resources.Flag
        TabPageDocumenti.Text = My.Resources.Documenti
        TabPageNote.Text = My.Resources.Note

    End Sub

    ''' <summary>
    ''' Lets the host put the caret in the description box once the control is shown.
    ''' </summary>
    Public Sub SetFocusIniziale()
        TextBoxDescrizioneHardware.Focus()
    End Sub

    ''' <summary>
    ''' Reads one Hardware row, selected by organisation and hardware SID, into the private fields
    ''' and the description text box. Errors opening the connection or running the query are
    ''' collected in Errore and shown in a message box. After such an error the fields are reset and
    ''' the child controls disabled; a missing row is handled the same way with its own message.
    ''' </summary>
    Private Sub CaricaDatiControllo()

        Dim I As Integer
        Dim CS As SqlConnection
        Dim CMD As SqlCommand
        Dim DR_CS As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim QUERY As String = ""

        ' Set for the whole read, so writing the description into the text box does not raise
        ' ValoriModificati. The Finally block clears it.
        SwControlloInCaricamento_internal = True

        CS = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ' A failure to open is recorded rather than thrown. ExecuteReader on the closed connection
        ' then fails too, and its message replaces this one in DescrizioneErrore.
        Try

            CS.Open()

        Catch ex As Exception

            Errore = True
            DescrizioneErrore = ex.Message

        End Try

        QUERY = "Select AttivaAggiornamentoAutomatico, DescrizioneHardware, NomeNetBIOS, DominioWorkgroup, DataUltimoAggiornamentoAutomatico,"
        QUERY &= "   SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, DescrizioneProduttoreRilevata, DescrizioneModelloRilevata,"
        QUERY &= "   NomeSistemaOperativo, VersioneSistemaOperativo,"
        QUERY &= "   ServicePackSistemaOperativo, LinguaSistemaOperativo,"
        QUERY &= "   VersioneBIOS, DataBIOS, PasswordBIOS,"
        QUERY &= "   RAM, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU,"
        QUERY &= "   DataUltimaLogin, LoginUtente, NomeUtente,"
        QUERY &= "   EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario, SIDPostazioneProprietario,"
        QUERY &= "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        QUERY &= "   AttivaAssistenza, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        QUERY &= "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        QUERY &= "   SIDFornitoreAcquisto, NumeroBolla, DataBolla,"
        QUERY &= "   DurataGaranziaMesi, DataDecorrenzaGaranzia, Matricola, SerialNumber, SerialNumber2, UUID,"
        QUERY &= "   MatricolaRilevata, SerialNumberRilevato, UUIDRilevato,"
        QUERY &= "   SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware,"
        QUERY &= "   IMEI, IMEI2, MSISDN, PIN, PUK,"
        ' suser_sname turns the stored operator SIDs into login names. A NULL result is caught
        ' where the logins are read and replaced by a placeholder.
        QUERY &= "   Note, DataModifica, suser_sname(SIDOperatoreModifica), DataCreazione, suser_sname(Hardware.SIDOperatoreCreazione)"
        QUERY &= " from Hardware"
        QUERY &= " where SIDOrganizzazione = @SIDOrganizzazione"
        QUERY &= "   and SIDHardware = @SIDHardware"

        ' The two SIDs go in as command parameters rather than being concatenated into the query
        ' text.
        CMD = New SqlCommand(QUERY, CS)
        CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        CMD.Parameters.AddWithValue("@SIDHardware", SIDHardware_internal)

        Try

            DR_CS = CMD.ExecuteReader()

        Catch ex As Exception

            Errore = True
            DescrizioneErrore = ex.Message

        End Try

        Try

        ' DR_CS is used only when no error was recorded, because it stays Nothing if ExecuteReader
        ' failed.
        If Not Errore Then

            With DR_CS

                ' HasRows tells a missing record apart from an existing one. Only the first row is
                ' read.
                If .HasRows Then

                    .Read()

                    I = 0

                    AttivaAggiornamentoAutomatico_internal = .GetBoolean(I)
                    I += 1

                    ' Written straight to the text box. The loading flag keeps its TextChanged
                    ' handler from raising ValoriModificati.
                    TextBoxDescrizioneHardware.Text = .GetString(I).Trim
                    I += 1

                    NomeNetBIOS_internal = .GetString(I).Trim
                    I += 1

                    DominioWorkgroup_internal = .GetString(I).Trim
                    I += 1

                    ' A NULL date makes GetDateTime throw, so the catch stores DATA_DUMMY instead.
                    ' The BIOS date and last-login date use the same pattern.
                    Try
                        DataUltimoAggiornamentoAutomatico_internal = .GetDateTime(I)
                    Catch ex As Exception
                        DataUltimoAggiornamentoAutomatico_internal = ModuloFunzioni.DATA_DUMMY
                    End Try

                    ' Incremented outside the Try, so the position advances whether or not the
                    ' read above succeeded.
                    I += 1

                    ' Type, manufacturer and model SIDs go to the model child control through
                    ' CaricaDatiSottocontrolloTipoHardware.
                    SIDTipoHardware_internal = .GetGuid(I)

                    I += 1

                    SIDProduttoreHardware_internal = .GetGuid(I)
                    I += 1

                    SIDModelloHardware_internal = .GetGuid(I)
                    I += 1

                    DescrizioneProduttoreRilevata_internal = .GetString(I).Trim
                    I += 1

                    DescrizioneModelloRilevata_internal = .GetString(I).Trim
                    I += 1

                    NomeSistemaOperativo_internal = .GetString(I).Trim
                    I += 1

                    VersioneSistemaOperativo_internal = .GetString(I).Trim
                    I += 1

                    ServicePackSistemaOperativo_internal = .GetString(I).Trim
                    I += 1

                    LinguaSistemaOperativo_internal = .GetString(I).Trim
                    I += 1

                    VersioneBIOS_internal = .GetString(I).Trim
                    I += 1

                    Try
                        DataBIOS_internal = .GetDateTime(I)
                    Catch ex As Exception
                        DataBIOS_internal = ModuloFunzioni.DATA_DUMMY
                    End Try

                    I += 1

                    PasswordBIOS_internal = .GetString(I).Trim
                    I += 1

                    ' GetInt64 requires a bigint column, matching the Long field.
                    RAM_internal = .GetInt64(I)
                    I += 1

                    ' GetInt16 requires a smallint column, matching the Short fields used for CPU
                    ' counts and speed.
                    NumeroCPU_internal = .GetInt16(I)
                    I += 1

                    NumeroCore_internal = .GetInt16(I)
                    I += 1

                    NumeroVCPU_internal = .GetInt16(I)
                    I += 1

                    TipoCPU_internal = .GetString(I).Trim
                    I += 1

                    VelocitàCPU_internal = .GetInt16(I)
                    I += 1

                    Try
                        DataUltimaLogin_internal = .GetDateTime(I)
                    Catch ex As Exception
                        DataUltimaLogin_internal = ModuloFunzioni.DATA_DUMMY
                    End Try

                    I += 1

                    LoginUtente_internal = .GetString(I).Trim
                    I += 1

                    NomeUtente_internal = .GetString(I).Trim
                    I += 1

                    ' The two inheritance booleans later set the check boxes in
                    ' CaricaDatiSottocontrolloSceltaProprietario and
                    ' CaricaDatiSottocontrolloCentriDiCosto.
                    EreditaProprietarioDaPostazione_internal = .GetBoolean(I)
                    I += 1

                    EreditaCentriCostoDaProprietario_internal = .GetBoolean(I)
                    I += 1

                    SIDPostazioneProprietario_internal = .GetGuid(I)
                    I += 1

                    ' The hardware's own cost centres, kept apart from the workstation's centres
                    ' loaded by CaricaDatiCentriCostoPostazione.
                    SIDCentroCosto_internal = .GetGuid(I)
                    I += 1

                    SIDCentroSubCosto_internal = .GetGuid(I)
                    I += 1

                    SIDCentroSubSubCosto_internal = .GetGuid(I)
                    I += 1

                    AttivaAssistenza_internal = .GetBoolean(I)
                    I += 1

                    SIDTipoGruppoSupporto1_internal = .GetGuid(I)
                    I += 1

                    SIDTipoGruppoSupporto2_internal = .GetGuid(I)
                    I += 1

                    SIDGruppoSupporto_internal = .GetGuid(I)
                    I += 1

                    SIDFornitoreSupporto_internal = .GetGuid(I)
                    I += 1

                    SIDContratto_internal = .GetGuid(I)
                    I += 1

                    SIDPriorità_internal = .GetGuid(I)
                    I += 1

                    SIDCopertura_internal = .GetGuid(I)
                    I += 1

                    SIDFornitoreAcquisto_internal = .GetGuid(I)
                    I += 1

                    NumeroBolla_internal = .GetString(I).Trim
                    I += 1

                    ' Unlike the dates above, this date and the guarantee-start, modification and
                    ' creation dates have no local fallback. A NULL in one of them, or in another
                    ' column read without a Try, throws out of this method. The Finally block
                    ' still closes the reader and connection and clears the loading flag first.
                    DataBolla_internal = .GetDateTime(I)
                    I += 1

                    ' GetByte requires a tinyint column, matching the Byte field for the guarantee
                    ' length in months.
                    DurataGaranziaMesi_internal = .GetByte(I)
                    I += 1

                    DataDecorrenzaGaranzia_internal = .GetDateTime(I)
                    I += 1

                    Matricola_internal = .GetString(I).Trim
                    I += 1

                    SerialNumber_internal = .GetString(I).Trim
                    I += 1

                    SerialNumber2_internal = .GetString(I).Trim
                    I += 1

                    UUID_internal = .GetGuid(I)
                    I += 1

                    MatricolaRilevata_internal = .GetString(I).Trim
                    I += 1

                    SerialNumberRilevato_internal = .GetString(I).Trim
                    I += 1

                    UUIDRilevato_internal = .GetGuid(I)
                    I += 1

                    SIDFlag1Hardware_internal = .GetGuid(I)
                    I += 1

                    NoteFlag1Hardware_internal = .GetString(I).Trim
                    I += 1

                    SIDFlag2Hardware_internal = .GetGuid(I)
                    I += 1

                    NoteFlag2Hardware_internal = .GetString(I).Trim
                    I += 1

                    SIDFlag3Hardware_internal = .GetGuid(I)
                    I += 1

                    NoteFlag3Hardware_internal = .GetString(I).Trim
                    I += 1

                    ' The phone identifiers follow the flag columns here because that is their
                    ' position in the SELECT.
                    IMEI_internal = .GetString(I).Trim
                    I += 1

                    IMEI2_internal = .GetString(I).Trim
                    I += 1

                    MSISDN_internal = .GetString(I).Trim
                    I += 1

                    PIN_internal = .GetString(I).Trim
                    I += 1

                    PUK_internal = .GetString(I).Trim
                    I += 1

                    Note_internal = .GetString(I).Trim
                    I += 1

                    DataModifica_internal = .GetDateTime(I)
                    I += 1

                    ' suser_sname returns NULL when the stored SID matches no login, and GetString
                    ' then throws. The catch stores a fixed placeholder so the notes control still
                    ' receives text.
                    Try
                        LoginOperatoreModifica_internal = .GetString(I).Trim
                    Catch ex As Exception
                        LoginOperatoreModifica_internal = "---" & "\" & "---"
                    End Try

                    I += 1

                    DataCreazione_internal = .GetDateTime(I)
                    I += 1

                    Try
                        LoginOperatoreCreazione_internal = .GetString(I).Trim
                    Catch ex As Exception
                        LoginOperatoreCreazione_internal = "---" & "\" & "---"
                    End Try

                Else

                    ' No row for these SIDs. The user is told the object does not exist, the
                    ' fields fall back to defaults and the child controls are disabled. CaricaDati
                    ' still goes on to load them with those defaults.
                    MsgBox(My.Resources.L_oggetto_selezionato_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    ResettaDatiControllo()

                    DisabilitaSottocontrolli()

                End If

            End With

        Else

            ' Connection or query failure: the last collected message is shown, and the same
            ' fallback as for a missing row applies.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            ResettaDatiControllo()

            DisabilitaSottocontrolli()

        End If

        Finally

            ' Runs on success, on the handled error paths and when a column read throws. The
            ' reader is closed only if ExecuteReader produced one.
            If DR_CS IsNot Nothing Then DR_CS.Close()
            CS.Close()
            SwControlloInCaricamento_internal = False

        End Try

    End Sub

    ''' <summary>
    ''' Reads the three cost-centre SIDs of the hardware's workstation from Postazioni into the
    ''' ...Postazione_internal fields. A missing row or a connection or query error leaves all three
    ''' at GUID_NULLO, and the user is not told.
    ''' CheckBoxEreditaCentriCostoDaProprietario_CheckedChanged uses these values when the owner is
    ''' inherited from the workstation.
    ''' </summary>
    Private Sub CaricaDatiCentriCostoPostazione()

        Dim I As Integer
        Dim CS As SqlConnection
        Dim CMD As SqlCommand
        Dim DR_CS As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim DescrizioneErrore As String
        Dim QUERY As String

        ' Set for the duration of the read and cleared at the end.
        SwControlloInCaricamento_internal = True

        CS = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try

            CS.Open()

        Catch ex As Exception

            Errore = True
            DescrizioneErrore = ex.Message

        End Try

        QUERY = "Select SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto"
        QUERY &= " from Postazioni"
        QUERY &= " where SIDOrganizzazione = @SIDOrganizzazione"
        QUERY &= "   and SIDPostazione = @SIDPostazione"

        CMD = New SqlCommand(QUERY, CS)
        CMD.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        CMD.Parameters.AddWithValue("@SIDPostazione", SIDPostazione_internal)

        Try

            DR_CS = CMD.ExecuteReader()

        Catch ex As Exception

            Errore = True
            DescrizioneErrore = ex.Message

        End Try

        ' Only the success path touches the reader; DR_CS is Nothing when ExecuteReader failed.
        If Not Errore Then

            With DR_CS

                If .HasRows Then

                    .Read()

                    I = 0

                    ' The three centres are read by ordinal in the order of the SELECT above.
                    SIDCentroCostoPostazione_internal = .GetGuid(I)
                    I += 1

                    SIDCentroSubCostoPostazione_internal = .GetGuid(I)
                    I += 1

                    SIDCentroSubSubCostoPostazione_internal = .GetGuid(I)

                Else

                    ' No row for this workstation: all three centres become GUID_NULLO.
                    SIDCentroCostoPostazione_internal = ModuloFunzioni.GUID_NULLO
                    SIDCentroSubCostoPostazione_internal = ModuloFunzioni.GUID_NULLO
                    SIDCentroSubSubCostoPostazione_internal = ModuloFunzioni.GUID_NULLO

                End If

                ' Reader and connection are closed explicitly, since this method has no Finally
                ' block.
                .Close()

            End With

            CS.Close()

        Else

            ' Error path: no reader exists, so only the connection is closed before the centres
            ' are cleared.
            CS.Close()

            SIDCentroCostoPostazione_internal = ModuloFunzioni.GUID_NULLO
            SIDCentroSubCostoPostazione_internal = ModuloFunzioni.GUID_NULLO
            SIDCentroSubSubCostoPostazione_internal = ModuloFunzioni.GUID_NULLO

        End If

        SwControlloInCaricamento_internal = False

    End Sub

    ''' <summary>
    ''' Defaults for a new object, also used as the fallback when loading fails. Selectable
    ''' references start at GUID_SISTEMA, while the owner workstation and both UUIDs start at
    ''' GUID_NULLO. Text fields start empty, numbers at zero and dates at DATA_DUMMY.
    ''' </summary>
    Private Sub ResettaDatiControllo()

        ' The caller's loading state is saved and restored. This lets the method run inside
        ' CaricaDatiControllo, where the flag is already True, and from CaricaDati, where it is
        ' False.
        Dim SwInCaricamento As Boolean = SwControlloInCaricamento_internal
        AttivaAggiornamentoAutomatico_internal = True
        ' The flag is raised only around the text box assignment, because that is the one UI value
        ' written here and its TextChanged handler tests the flag.
        SwControlloInCaricamento_internal = True
        TextBoxDescrizioneHardware.Text = My.Resources.Nuovo_oggetto_hardware
        ' Restores the caller's state instead of clearing it, so an outer load keeps its
        ' protection.
        SwControlloInCaricamento_internal = SwInCaricamento
        NomeNetBIOS_internal = ""
        DominioWorkgroup_internal = ""
        DataUltimoAggiornamentoAutomatico_internal = ModuloFunzioni.DATA_DUMMY
        ' Type, manufacturer and model start at GUID_SISTEMA rather than GUID_NULLO, like the
        ' other selectable references below.
        SIDTipoHardware_internal = ModuloFunzioni.GUID_SISTEMA
        SIDProduttoreHardware_internal = ModuloFunzioni.GUID_SISTEMA
        SIDModelloHardware_internal = ModuloFunzioni.GUID_SISTEMA
        DescrizioneProduttoreRilevata_internal = ""
        DescrizioneModelloRilevata_internal = ""
        NomeSistemaOperativo_internal = ""
        VersioneSistemaOperativo_internal = ""
        ServicePackSistemaOperativo_internal = ""
        LinguaSistemaOperativo_internal = ""
        VersioneBIOS_internal = ""
        DataBIOS_internal = ModuloFunzioni.DATA_DUMMY
        PasswordBIOS_internal = ""
        RAM_internal = 0
        NumeroCPU_internal = 0
        NumeroCore_internal = 0
        NumeroVCPU_internal = 0
        TipoCPU_internal = ""
        VelocitàCPU_internal = 0
        DataUltimaLogin_internal = ModuloFunzioni.DATA_DUMMY
        LoginUtente_internal = ""
        NomeUtente_internal = ""
        ' A new object inherits owner and cost centres by default. Both check boxes therefore
        ' start ticked, and the owner selector and cost-centre editor start disabled.
        EreditaProprietarioDaPostazione_internal = True
        EreditaCentriCostoDaProprietario_internal = True
        SIDPostazioneProprietario_internal = ModuloFunzioni.GUID_NULLO
        SIDCentroCosto_internal = ModuloFunzioni.GUID_SISTEMA
        SIDCentroSubCosto_internal = ModuloFunzioni.GUID_SISTEMA
        SIDCentroSubSubCosto_internal = ModuloFunzioni.GUID_SISTEMA
        ' Support is switched on by default for a new object.
        AttivaAssistenza_internal = True
        SIDTipoGruppoSupporto1_internal = ModuloFunzioni.GUID_SISTEMA
        SIDTipoGruppoSupporto2_internal = ModuloFunzioni.GUID_SISTEMA
        SIDGruppoSupporto_internal = ModuloFunzioni.GUID_SISTEMA
        SIDFornitoreSupporto_internal = ModuloFunzioni.GUID_SISTEMA
        SIDContratto_internal = ModuloFunzioni.GUID_SISTEMA
        SIDPriorità_internal = ModuloFunzioni.GUID_SISTEMA
        SIDCopertura_internal = ModuloFunzioni.GUID_SISTEMA
        SIDFornitoreAcquisto_internal = ModuloFunzioni.GUID_SISTEMA
        NumeroBolla_internal = ""
        DataBolla_internal = ModuloFunzioni.DATA_DUMMY
        DurataGaranziaMesi_internal = 0
        DataDecorrenzaGaranzia_internal = ModuloFunzioni.DATA_DUMMY
        Matricola_internal = ""
        SerialNumber_internal = ""
        SerialNumber2_internal = ""
        UUID_internal = ModuloFunzioni.GUID_NULLO
        MatricolaRilevata_internal = ""
        SerialNumberRilevato_internal = ""
        UUIDRilevato_internal = ModuloFunzioni.GUID_NULLO
        SIDFlag1Hardware_internal = ModuloFunzioni.GUID_SISTEMA
        NoteFlag1Hardware_internal = ""
        SIDFlag2Hardware_internal = ModuloFunzioni.GUID_SISTEMA
        NoteFlag2Hardware_internal = ""
        SIDFlag3Hardware_internal = ModuloFunzioni.GUID_SISTEMA
        NoteFlag3Hardware_internal = ""
        IMEI_internal = ""
        IMEI2_internal = ""
        MSISDN_internal = ""
        PIN_internal = ""
        PUK_internal = ""
        Note_internal = ""
        ' Audit values are blank for a new object: dates at DATA_DUMMY, logins empty.
        DataModifica_internal = ModuloFunzioni.DATA_DUMMY
        LoginOperatoreModifica_internal = ""
        DataCreazione_internal = ModuloFunzioni.DATA_DUMMY
        LoginOperatoreCreazione_internal = ""

    End Sub

#Region "Gestione sottocontrolli"

    ''' <summary>
    ''' Clears the render flag of all twelve child controls. Callers then set it on the one or two
    ''' controls of the page to show.
    ''' </summary>
    Private Sub NascondiSottocontrolli()

        ControlloOggettoHardwareDatiRentador350.ControlloDaRenderizzare = False
        ControlloOggettoHardwareControlloRemoto350.ControlloDaRenderizzare = False

        ControlloOggettoHardwareTipoHardware350.ControlloDaRenderizzare = False
        ControlloOggettoHardwareDatiTecnici350.ControlloDaRenderizzare = False
        ControlloOggettoHardwareDatiEconomici350.ControlloDaRenderizzare = False

        ControlloGenericoSceltaPostazioneProprietario350.ControlloDaRenderizzare = False
        ControlloGenericoCentriDiCosto350.ControlloDaRenderizzare = False

        ControlloGenericoSupportoInterno350.ControlloDaRenderizzare = False
        ControlloGenericoSupportoEsterno350.ControlloDaRenderizzare = False

        ControlloOggettoHardwareFlag350.ControlloDaRenderizzare = False
        ControlloOggettoHardwareDocumenti350.ControlloDaRenderizzare = False

        ControlloGenericoNote350.ControlloDaRenderizzare = False

    End Sub

    ''' <summary>
    ''' Disables editing in all twelve child controls after a failed load.
    ''' CaricaDatiSottocontrolloSceltaProprietario and CaricaDatiSottocontrolloCentriDiCosto set the
    ''' enabled state of the owner selector and cost-centre editor again afterwards, based on the
    ''' inheritance flags.
    ''' </summary>
    Private Sub DisabilitaSottocontrolli()

        ControlloOggettoHardwareDatiRentador350.ControlloAbilitato = False
        ControlloOggettoHardwareControlloRemoto350.ControlloAbilitato = False

        ControlloOggettoHardwareTipoHardware350.ControlloAbilitato = False
        ControlloOggettoHardwareDatiTecnici350.ControlloAbilitato = False
        ControlloOggettoHardwareDatiEconomici350.ControlloAbilitato = False

        ControlloGenericoSceltaPostazioneProprietario350.ControlloAbilitato = False
        ControlloGenericoCentriDiCosto350.ControlloAbilitato = False

        ControlloGenericoSupportoInterno350.ControlloAbilitato = False
        ControlloGenericoSupportoEsterno350.ControlloAbilitato = False

        ControlloOggettoHardwareFlag350.ControlloAbilitato = False
        ControlloOggettoHardwareDocumenti350.ControlloAbilitato = False

        ControlloGenericoNote350.ControlloAbilitato = False

    End Sub

    ''' <summary>
    ''' Puts all twelve child controls into multi-object mode. Called from the spinner handler when
    ''' more than one object is to be created.
    ''' </summary>
    Private Sub AttivaControlliMultioggetto()

        ControlloOggettoHardwareDatiRentador350.ControlloMultioggetto = True
        ControlloOggettoHardwareControlloRemoto350.ControlloMultioggetto = True

        ControlloOggettoHardwareTipoHardware350.ControlloMultioggetto = True
        ControlloOggettoHardwareDatiTecnici350.ControlloMultioggetto = True
        ControlloOggettoHardwareDatiEconomici350.ControlloMultioggetto = True

        ControlloGenericoSceltaPostazioneProprietario350.ControlloMultioggetto = True
        ControlloGenericoCentriDiCosto350.ControlloMultioggetto = True

        ControlloGenericoSupportoInterno350.ControlloMultioggetto = True
        ControlloGenericoSupportoEsterno350.ControlloMultioggetto = True

        ControlloOggettoHardwareFlag350.ControlloMultioggetto = True
        ControlloOggettoHardwareDocumenti350.ControlloMultioggetto = True

        ControlloGenericoNote350.ControlloMultioggetto = True

    End Sub

    ''' <summary>
    ''' Reverses AttivaControlliMultioggetto when the count drops to one or less.
    ''' </summary>
    Private Sub DisattivaControlliMultioggetto()

        ControlloOggettoHardwareDatiRentador350.ControlloMultioggetto = False
        ControlloOggettoHardwareControlloRemoto350.ControlloMultioggetto = False

        ControlloOggettoHardwareTipoHardware350.ControlloMultioggetto = False
        ControlloOggettoHardwareDatiTecnici350.ControlloMultioggetto = False
        ControlloOggettoHardwareDatiEconomici350.ControlloMultioggetto = False

        ControlloGenericoSceltaPostazioneProprietario350.ControlloMultioggetto = False
        ControlloGenericoCentriDiCosto350.ControlloMultioggetto = False

        ControlloGenericoSupportoInterno350.ControlloMultioggetto = False
        ControlloGenericoSupportoEsterno350.ControlloMultioggetto = False

        ControlloOggettoHardwareFlag350.ControlloMultioggetto = False
        ControlloOggettoHardwareDocumenti350.ControlloMultioggetto = False

        ControlloGenericoNote350.ControlloMultioggetto = False

    End Sub

    ''' <summary>
    ''' Pushes the private fields into the child controls. The owner selector is loaded before the
    ''' cost centres, so any cost-centre reload set off by the owner check box handler is then
    ''' replaced by the stored centres.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolli()

        CaricaDatiSottocontrolloDatiRentador()
        CaricaDatiSottocontrolloControlloRemoto()

        CaricaDatiSottocontrolloTipoHardware()
        CaricaDatiSottocontrolloDatiTecnici()
        CaricaDatiSottocontrolloDatiEconomici()

        CaricaDatiSottocontrolloSceltaProprietario()
        CaricaDatiSottocontrolloCentriDiCosto()

        CaricaDatiSottocontrolloNote()

        CaricaDatiSottocontrolloSupportoInterno()
        CaricaDatiSottocontrolloSupportoEsterno()

        CaricaDatiSottocontrolloFlag()
        CaridaDatiSottocontrolloDocumenti()

    End Sub

    ''' <summary>
    ''' General page: automatic-update switch, domain or workgroup, and NetBIOS name.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloDatiRentador()

        ControlloOggettoHardwareDatiRentador350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
              AttivaAggiornamentoAutomatico_internal, DominioWorkgroup_internal, NomeNetBIOS_internal)

    End Sub

    ''' <summary>
    ''' The remote-control page receives only connection data and the organisation and hardware
    ''' SIDs, no field values from this control.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloControlloRemoto()

        ControlloOggettoHardwareControlloRemoto350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDHardware_internal)

    End Sub

    ''' <summary>
    ''' Model page: selected type, manufacturer and model SIDs plus the detected descriptions.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloTipoHardware()

        ControlloOggettoHardwareTipoHardware350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal,
                                                          SIDOrganizzazione_internal, SIDHardware_internal, SIDTipoHardware_internal, SIDProduttoreHardware_internal,
                                                          SIDModelloHardware_internal, DescrizioneProduttoreRilevata_internal, DescrizioneModelloRilevata_internal)

    End Sub

    ''' <summary>
    ''' Technical page: BIOS, memory, CPU, operating system, phone identifiers and last login, in
    ''' the order its CaricaDati declares them.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloDatiTecnici()

        ControlloOggettoHardwareDatiTecnici350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal,
                                                          SIDOrganizzazione_internal, SIDHardware_internal, VersioneBIOS_internal,
                                                          DataBIOS_internal, PasswordBIOS_internal, RAM_internal, NumeroCPU_internal, NumeroCore_internal,
                                                          NumeroVCPU_internal, TipoCPU_internal, VelocitàCPU_internal,
                                                          NomeSistemaOperativo_internal, VersioneSistemaOperativo_internal,
                                                          ServicePackSistemaOperativo_internal, LinguaSistemaOperativo_internal,
                                                          IMEI_internal, IMEI2_internal, MSISDN_internal, PIN_internal, PUK_internal,
                                                          DataUltimaLogin_internal, LoginUtente_internal, NomeUtente_internal)

    End Sub

    ''' <summary>
    ''' Economic page: purchase, guarantee and identifying codes, both entered and detected.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloDatiEconomici()

        ControlloOggettoHardwareDatiEconomici350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal,
                                                            SIDOrganizzazione_internal, SIDHardware_internal, NumeroBolla_internal, DataBolla_internal,
                                                            SIDFornitoreAcquisto_internal, DurataGaranziaMesi_internal, DataDecorrenzaGaranzia_internal, Matricola_internal, SerialNumber_internal,
                                                            SerialNumber2_internal, UUID_internal, MatricolaRilevata_internal, SerialNumberRilevato_internal, UUIDRilevato_internal)

    End Sub

    ''' <summary>
    ''' Ticks or clears the owner check box first. If this changes its value,
    ''' CheckBoxEreditaProprietarioDaPostazione_CheckedChanged runs and, when ticked, loads the
    ''' hardware's own workstation as owner. The CaricaDati call that follows then loads the stored
    ''' owner, and the selector is editable only when the owner is not inherited.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloSceltaProprietario()

        CheckBoxEreditaProprietarioDaPostazione.Checked = EreditaProprietarioDaPostazione_internal

        ControlloGenericoSceltaPostazioneProprietario350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
              My.Resources.Proprietario, SIDPostazioneProprietario_internal)

        ControlloGenericoSceltaPostazioneProprietario350.ControlloAbilitato = Not EreditaProprietarioDaPostazione_internal

    End Sub

    ''' <summary>
    ''' Same pattern for the cost centres. Changing the check box can run its handler, which loads
    ''' centres from the workstation or the owner. The CaricaDati call afterwards loads the
    ''' hardware's stored centres, and the editor is enabled only when the centres are not
    ''' inherited.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloCentriDiCosto()

        CheckBoxEreditaCentriCostoDaProprietario.Checked = EreditaCentriCostoDaProprietario_internal

        ControlloGenericoCentriDiCosto350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
             SIDCentroCosto_internal, SIDCentroSubCosto_internal, SIDCentroSubSubCosto_internal)

        ControlloGenericoCentriDiCosto350.ControlloAbilitato = Not EreditaCentriCostoDaProprietario_internal

    End Sub

    ''' <summary>
    ''' Notes text together with the audit dates and logins read with the record.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloNote()

        ControlloGenericoNote350.CaricaDati(Note_internal, DataModifica_internal,
              LoginOperatoreModifica_internal, DataCreazione_internal, LoginOperatoreCreazione_internal)

    End Sub

    ''' <summary>
    ''' Internal support page: assistance switch and the three group SIDs.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloSupportoInterno()

        ControlloGenericoSupportoInterno350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
                                         AttivaAssistenza_internal, SIDTipoGruppoSupporto1_internal, SIDTipoGruppoSupporto2_internal, SIDGruppoSupporto_internal)

    End Sub

    ''' <summary>
    ''' External support page: supplier, contract, priority and coverage.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloSupportoEsterno()

        ControlloGenericoSupportoEsterno350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
              SIDFornitoreSupporto_internal, SIDContratto_internal, SIDPriorità_internal, SIDCopertura_internal)

    End Sub

    ''' <summary>
    ''' Flag page: three flag SIDs, each with its note.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloFlag()

        ControlloOggettoHardwareFlag350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
                                                          SIDFlag1Hardware_internal, NoteFlag1Hardware_internal, SIDFlag2Hardware_internal, NoteFlag2Hardware_internal,
                                                          SIDFlag3Hardware_internal, NoteFlag3Hardware_internal)

    End Sub

    ''' <summary>
    ''' The documents page receives only connection data and the two SIDs.
    ''' </summary>
    Private Sub CaridaDatiSottocontrolloDocumenti()

        ControlloOggettoHardwareDocumenti350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDHardware_internal)

    End Sub

#End Region

    ''' <summary>
    ''' Saves the edited values and returns True on success. With a count of one or less it checks
    ''' that the identifying codes are unique, calls the create-or-modify procedure and reports any
    ''' error in a message box. With a higher count it passes the common values to
    ''' FormCreaOggettoHardwareMultiploLog350 and returns the result of its ShowDialogConDati.
    ''' </summary>
    Public Function SPHardwareCreaOModifica() As Boolean

        Dim SP_RET As Boolean = False
        ' An empty CustomValues XML element, sent as the last argument of the single-object save.
        Dim CustomValues_XML As New XElement("CustomValues")

        ' Values are read from the child controls, not from the private fields, so the user's
        ' current edits are what get stored. If OggettoHardwareUnico returns False for the
        ' matricola, serial numbers, UUID, NetBIOS name, IMEI, IMEI2, MSISDN or PUK, the method
        ' returns False before anything is saved.
        If NumericUpDownOggettiDaCreare.Value <= 1 Then

            'Verifica che i codici 'univoci' siano effettivamente unici

            If Not ModuliComuni_internal.OggettoHardwareUnico(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, VersioneDatabase_internal,
                                                              SIDOrganizzazione_internal, SIDHardware_internal,
                                                              ControlloOggettoHardwareDatiEconomici350.Matricola,
                                                              ControlloOggettoHardwareDatiEconomici350.SerialNumber,
                                                              ControlloOggettoHardwareDatiEconomici350.SerialNumber2,
                                                              ControlloOggettoHardwareDatiEconomici350.UUID, ControlloOggettoHardwareDatiRentador350.NomeNetBIOS,
                                                              ControlloOggettoHardwareDatiTecnici350.IMEI,
                                                              ControlloOggettoHardwareDatiTecnici350.IMEI2,
                                                              ControlloOggettoHardwareDatiTecnici350.MSISDN,
                                                              ControlloOggettoHardwareDatiTecnici350.PUK) Then Return False

            ' Arguments are positional and must follow the procedure's signature exactly. The
            ' description is trimmed, and the three empty strings and DATA_DUMMY are passed as
            ' fixed values in their positions.
            LogiXSP_internal.SPHardwareCreaOModifica_ASYNC(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal,
                                                          SIDArea_internal, SIDSito_internal, SIDBuilding_internal,
                                                          SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal,
                                                          SIDHardware_internal,
                                                          ControlloOggettoHardwareTipoHardware350.SIDTipoHardware,
                                                          ControlloOggettoHardwareTipoHardware350.SIDProduttoreHardware,
                                                          ControlloOggettoHardwareTipoHardware350.SIDModelloHardware,
                                                          CheckBoxEreditaProprietarioDaPostazione.Checked,
                                                          CheckBoxEreditaCentriCostoDaProprietario.Checked,
                                                          ControlloGenericoSceltaPostazioneProprietario350.SIDPostazioneSelezionato,
                                                          ControlloGenericoCentriDiCosto350.SIDCentroCostoSelezionato,
                                                          ControlloGenericoCentriDiCosto350.SIDCentroSubCostoSelezionato,
                                                          ControlloGenericoCentriDiCosto350.SIDCentroSubSubCostoSelezionato,
                                                          ControlloGenericoSupportoEsterno350.SIDFornitore,
                                                          ControlloGenericoSupportoEsterno350.SIDContratto,
                                                          ControlloGenericoSupportoEsterno350.SIDPriorità,
                                                          ControlloGenericoSupportoEsterno350.SIDCopertura,
                                                          ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto1,
                                                          ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto2,
                                                          ControlloGenericoSupportoInterno350.SIDGruppoSupporto,
                                                          ControlloOggettoHardwareDatiEconomici350.SIDFornitoreAcquisto,
                                                          ControlloOggettoHardwareDatiEconomici350.NumeroBolla,
                                                          ControlloOggettoHardwareDatiEconomici350.DataBolla, ControlloOggettoHardwareDatiEconomici350.DataDecorrenzaGaranzia,
                                                          ControlloOggettoHardwareDatiEconomici350.DurataGaranziaMesi,
                                                          TextBoxDescrizioneHardware.Text.Trim,
                                                          ControlloGenericoSupportoInterno350.AttivaAssistenza,
                                                          ControlloOggettoHardwareDatiRentador350.AttivaAggiornamentoAutomatico,
                                                          ControlloOggettoHardwareDatiRentador350.NomeNetBIOS,
                                                          ControlloOggettoHardwareDatiRentador350.DominioWorkgroup,
                                                          ControlloOggettoHardwareDatiTecnici350.NomeSistemaOperativo,
                                                          ControlloOggettoHardwareDatiTecnici350.VersioneSistemaOperativo,
                                                          ControlloOggettoHardwareDatiTecnici350.ServicePackSistemaOperativo,
                                                          ControlloOggettoHardwareDatiTecnici350.LinguaSistemaOperativo,
                                                          ControlloOggettoHardwareDatiTecnici350.RAM, ControlloOggettoHardwareDatiTecnici350.TipoCPU,
                                                          ControlloOggettoHardwareDatiTecnici350.NumeroCPU, ControlloOggettoHardwareDatiTecnici350.NumeroCore,
                                                          ControlloOggettoHardwareDatiTecnici350.NumeroVCPU, ControlloOggettoHardwareDatiTecnici350.VelocitàCPU, "", "", "",
                                                          ControlloOggettoHardwareDatiEconomici350.SerialNumber,
                                                          ControlloOggettoHardwareDatiEconomici350.SerialNumber2,
                                                          ControlloOggettoHardwareDatiTecnici350.VersioneBios,
                                                          ControlloOggettoHardwareDatiTecnici350.DataBIOS,
                                                          ControlloOggettoHardwareDatiTecnici350.PasswordBIOS,
                                                          ControlloOggettoHardwareDatiEconomici350.Matricola,
                                                          ControlloGenericoNote350.Note,
                                                          ControlloOggettoHardwareDatiEconomici350.UUID, ControlloOggettoHardwareFlag350.SIDFlag1HardwareSelezionato,
                                                          ControlloOggettoHardwareFlag350.NoteFlag1Hardware, ControlloOggettoHardwareFlag350.SIDFlag2HardwareSelezionato,
                                                          ControlloOggettoHardwareFlag350.NoteFlag2Hardware, ControlloOggettoHardwareFlag350.SIDFlag3HardwareSelezionato,
                                                          ControlloOggettoHardwareFlag350.NoteFlag3Hardware, ControlloOggettoHardwareDatiTecnici350.IMEI,
                                                          ControlloOggettoHardwareDatiTecnici350.IMEI2, ControlloOggettoHardwareDatiTecnici350.PUK,
                                                          ControlloOggettoHardwareDatiTecnici350.PIN, ControlloOggettoHardwareDatiTecnici350.MSISDN, ModuloFunzioni.DATA_DUMMY, CustomValues_XML)

            ' The outcome comes from ErroreProcedura, read right after the call.
            SP_RET = Not LogiXSP_internal.ErroreProcedura

            If SP_RET Then

                ' Lets the host know a single-object save completed without a reported error.
                RaiseEvent ValoriSalvati()

            Else

                ' The procedure's own error description is shown; the method then returns False.
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

        Else

            ' Batch path: no uniqueness check is made. The per-object identifiers (matricola,
            ' serial numbers, UUID, NetBIOS name, IMEI, IMEI2, MSISDN, PIN, PUK) are not among the
            ' arguments, so the objects are created from the shared values only.
            Dim FormLog As New FormCreaOggettoHardwareMultiploLog350

            ' The spinner value is converted with CShort. The dialog's return value becomes this
            ' method's result, and ValoriSalvati is not raised on this path.
            SP_RET = FormLog.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal,
                                               CShort(NumericUpDownOggettiDaCreare.Value), SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal,
                                               SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal,
                                               ControlloOggettoHardwareTipoHardware350.SIDTipoHardware, ControlloOggettoHardwareTipoHardware350.SIDProduttoreHardware,
                                               ControlloOggettoHardwareTipoHardware350.SIDModelloHardware,
                                               CheckBoxEreditaProprietarioDaPostazione.Checked, CheckBoxEreditaCentriCostoDaProprietario.Checked,
                                               ControlloGenericoSceltaPostazioneProprietario350.SIDPostazioneSelezionato,
                                               ControlloGenericoCentriDiCosto350.SIDCentroCostoSelezionato, ControlloGenericoCentriDiCosto350.SIDCentroSubCostoSelezionato,
                                               ControlloGenericoCentriDiCosto350.SIDCentroSubSubCostoSelezionato,
                                               ControlloGenericoSupportoEsterno350.SIDFornitore, ControlloGenericoSupportoEsterno350.SIDContratto,
                                               ControlloGenericoSupportoEsterno350.SIDPriorità, ControlloGenericoSupportoEsterno350.SIDCopertura,
                                               ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto1, ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto2,
                                               ControlloGenericoSupportoInterno350.SIDGruppoSupporto,
                                               ControlloOggettoHardwareDatiEconomici350.SIDFornitoreAcquisto,
                                               ControlloOggettoHardwareDatiEconomici350.NumeroBolla,
                                               ControlloOggettoHardwareDatiEconomici350.DataBolla, ControlloOggettoHardwareDatiEconomici350.DataDecorrenzaGaranzia,
                                               ControlloOggettoHardwareDatiEconomici350.DurataGaranziaMesi,
                                               TextBoxDescrizioneHardware.Text.Trim, ControlloGenericoSupportoInterno350.AttivaAssistenza,
                                               ControlloOggettoHardwareDatiRentador350.AttivaAggiornamentoAutomatico,
                                               ControlloOggettoHardwareDatiRentador350.DominioWorkgroup,
                                               ControlloOggettoHardwareDatiTecnici350.NomeSistemaOperativo,
                                               ControlloOggettoHardwareDatiTecnici350.VersioneSistemaOperativo,
                                               ControlloOggettoHardwareDatiTecnici350.ServicePackSistemaOperativo,
                                               ControlloOggettoHardwareDatiTecnici350.LinguaSistemaOperativo,
                                               ControlloOggettoHardwareDatiTecnici350.RAM, ControlloOggettoHardwareDatiTecnici350.TipoCPU,
                                               ControlloOggettoHardwareDatiTecnici350.NumeroCPU, ControlloOggettoHardwareDatiTecnici350.NumeroCore,
                                               ControlloOggettoHardwareDatiTecnici350.NumeroVCPU, ControlloOggettoHardwareDatiTecnici350.VelocitàCPU,
                                               ControlloOggettoHardwareDatiTecnici350.VersioneBios, ControlloOggettoHardwareDatiTecnici350.DataBIOS,
                                               ControlloOggettoHardwareDatiTecnici350.PasswordBIOS, ControlloGenericoNote350.Note,
                                               ControlloOggettoHardwareFlag350.SIDFlag1HardwareSelezionato, ControlloOggettoHardwareFlag350.NoteFlag1Hardware,
                                               ControlloOggettoHardwareFlag350.SIDFlag2HardwareSelezionato, ControlloOggettoHardwareFlag350.NoteFlag2Hardware,
                                               ControlloOggettoHardwareFlag350.SIDFlag3HardwareSelezionato, ControlloOggettoHardwareFlag350.NoteFlag3Hardware)

        End If

        ' False when the uniqueness check failed, the procedure reported an error or the batch
        ' dialog returned False.
        Return SP_RET

    End Function

    ''' <summary>
    ''' Opens the modification log dialog for the current hardware SID. For an object not yet saved,
    ''' that SID is still GUID_NULLO.
    ''' </summary>
    Public Sub MostraElencoModifiche()

        Dim FormElencoModifiche As New FormLogModifiche

        FormElencoModifiche.ShowDialogConDatiModificheHardware(NomeServer_internal, NomeDatabase_internal,
                                                             ConnectionTimeOut_internal, SIDOrganizzazione_internal,
                                                             SIDHardware_internal)

    End Sub

    ''' <summary>
    ''' Lets the user choose a print module for hardware objects, then opens a preview for this
    ''' hardware. The organisation, module SID and description variables go through the selection
    ''' dialog to the preview; if the dialog returns False, no preview is opened.
    ''' </summary>
    Public Sub StampaSchedaOggettoHardware()

        Dim FormSceltaModuloStampa As New FormSceltaModuloStampa350

        Dim SIDOrganizzazioneSelezionata As Guid = ModuloFunzioni.GUID_NULLO
        Dim SIDModuloStampaSelezionato As Guid = ModuloFunzioni.GUID_NULLO
        Dim DescrizioneModuloStampaSelezionato As String = ""

        SIDOrganizzazioneSelezionata = SIDOrganizzazione_internal
        SIDModuloStampaSelezionato = ModuloFunzioni.GUID_NULLO

        If FormSceltaModuloStampa.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal,
                                                          ConnectionTimeOut_internal, SIDOrganizzazioneSelezionata, SIDModuloStampaSelezionato,
                                                          DescrizioneModuloStampaSelezionato, TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE) Then

            Dim FormAnteprimaModuloStampa As New FormAnteprimaDiStampa

            ' The preview receives a fixed Version object rather than VersioneDatabase_internal.
            ' It also gets both the organisation chosen in the dialog and the hardware's own
            ' organisation.
            FormAnteprimaModuloStampa.ShowDialogConDatiPerModuloHardware(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal,
                                                                        New Version(3, 5, 0), SIDOrganizzazioneSelezionata, SIDModuloStampaSelezionato,
                                                                        DescrizioneModuloStampaSelezionato, SIDOrganizzazione_internal, SIDHardware_internal)

        End If

    End Sub

#Region "Proprietà"

    ''' <summary>
    ''' The spinner holds a Decimal; CShort converts it, which limits the count to the Short range.
    ''' </summary>
    ReadOnly Property NumeroOggettiDaCreare As Short
        Get
            NumeroOggettiDaCreare = CShort(NumericUpDownOggettiDaCreare.Value)
        End Get
    End Property

    ''' <summary>
    ''' The location SIDs return exactly what CaricaDati received, since nothing in this control
    ''' changes them.
    ''' </summary>
    ReadOnly Property SIDOrganizzazione As Guid
        Get
            SIDOrganizzazione = SIDOrganizzazione_internal
        End Get
    End Property

    ReadOnly Property SIDArea As Guid
        Get
            SIDArea = SIDArea_internal
        End Get
    End Property

    ReadOnly Property SIDSito As Guid
        Get
            SIDSito = SIDSito_internal
        End Get
    End Property

    ReadOnly Property SIDBuilding As Guid
        Get
            SIDBuilding = SIDBuilding_internal
        End Get
    End Property

    ReadOnly Property SIDPiano As Guid
        Get
            SIDPiano = SIDPiano_internal
        End Get
    End Property

    ReadOnly Property SIDRoom As Guid
        Get
            SIDRoom = SIDRoom_internal
        End Get
    End Property

    ReadOnly Property SIDPostazione As Guid
        Get
            SIDPostazione = SIDPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' From here on the properties read the child controls, so they reflect the user's current,
    ''' unsaved edits rather than the values loaded from the database.
    ''' </summary>
    ReadOnly Property SIDTipoHardware As Guid
        Get
            SIDTipoHardware = ControlloOggettoHardwareTipoHardware350.SIDTipoHardware
        End Get
    End Property

    ReadOnly Property SIDProduttoreHardware As Guid
        Get
            SIDProduttoreHardware = ControlloOggettoHardwareTipoHardware350.SIDProduttoreHardware
        End Get
    End Property

    ReadOnly Property SIDModelloHardware As Guid
        Get
            SIDModelloHardware = ControlloOggettoHardwareTipoHardware350.SIDModelloHardware
        End Get
    End Property

    ''' <summary>
    ''' Reads the check box directly; the handlers keep EreditaProprietarioDaPostazione_internal
    ''' equal to it, but this property does not rely on that.
    ''' </summary>
    ReadOnly Property EreditaProprietarioDaPostazione As Boolean
        Get
            EreditaProprietarioDaPostazione = CheckBoxEreditaProprietarioDaPostazione.Checked
        End Get
    End Property

    ReadOnly Property EreditaCentriCostoDaProprietario As Boolean
        Get
            EreditaCentriCostoDaProprietario = CheckBoxEreditaCentriCostoDaProprietario.Checked
        End Get
    End Property

    ReadOnly Property AttivaAggiornamentoAutomatico As Boolean
        Get
            AttivaAggiornamentoAutomatico = ControlloOggettoHardwareDatiRentador350.AttivaAggiornamentoAutomatico
        End Get
    End Property

    ReadOnly Property DominioWorkgroup As String
        Get
            DominioWorkgroup = ControlloOggettoHardwareDatiRentador350.DominioWorkgroup
        End Get
    End Property

    ReadOnly Property NomeNetBIOS As String
        Get
            NomeNetBIOS = ControlloOggettoHardwareDatiRentador350.NomeNetBIOS
        End Get
    End Property

    ''' <summary>
    ''' Returns the raw text; both save paths pass it trimmed.
    ''' </summary>
    ReadOnly Property DescrizioneHardware As String
        Get
            DescrizioneHardware = TextBoxDescrizioneHardware.Text
        End Get
    End Property

    ''' <summary>
    ''' Builds a one-line label: type, manufacturer and model, then the quoted description and the
    ''' PC name in brackets. Example: type Notebook, manufacturer P, model M, description Reception,
    ''' domain UFFICIO and NetBIOS PC01 give Notebook P M "Reception" (UFFICIO\PC01). With an empty
    ''' description it becomes Notebook P M (UFFICIO\PC01).
    ''' </summary>
    ReadOnly Property DescrizioneOggettoHardwareEstesa As String
        Get

            Dim DescrizioneOggettoEstesa As String = ""
            Dim DescrizioneTipoEProduttoreEModello As String = ""
            Dim DescrizioneEstesaSecondaria As String = ""
            Dim NomeCompletoPC As String = ""

            ' In the designer CaricaDati has not run and LogiXSP_internal is unset, so the
            ' property returns an empty string there.
            If Not Me.DesignMode Then

                ' When the model child control has no type description, the text is read from the
                ' database for SIDHardware_internal. Otherwise the three descriptions are joined
                ' with single spaces.
                If ControlloOggettoHardwareTipoHardware350.DescrizioneTipoHardware.Trim = "" Then
                    DescrizioneTipoEProduttoreEModello = LogiXSP_internal.LeggiDescrizioneTipoHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDHardware_internal)
                Else
                    DescrizioneTipoEProduttoreEModello = ControlloOggettoHardwareTipoHardware350.DescrizioneTipoHardware & " " & ControlloOggettoHardwareTipoHardware350.DescrizioneProduttore & " " & ControlloOggettoHardwareTipoHardware350.DescrizioneModello
                End If

                ' The PC name is domain\name, or the bare name when the domain is blank. It stays
                ' empty without a NetBIOS name. Both come from the general child control through
                ' the properties above.
                If NomeNetBIOS.Trim <> "" Then
                    If DominioWorkgroup.Trim <> "" Then
                        NomeCompletoPC = DominioWorkgroup.Trim & "\" & NomeNetBIOS.Trim
                    Else
                        NomeCompletoPC = NomeNetBIOS.Trim
                    End If
                End If

                ' The trimmed description is wrapped in double quotes, Chr(34).
                If DescrizioneHardware.Trim <> "" Then
                    DescrizioneEstesaSecondaria = Chr(34) & DescrizioneHardware.Trim & Chr(34)
                End If

                ' A space before the bracket is added only when a quoted description comes before
                ' it.
                If NomeCompletoPC <> "" Then
                    If DescrizioneHardware.Trim <> "" Then
                        DescrizioneEstesaSecondaria = DescrizioneEstesaSecondaria & " (" & NomeCompletoPC & ")"
                    Else
                        DescrizioneEstesaSecondaria = DescrizioneEstesaSecondaria & "(" & NomeCompletoPC & ")"
                    End If
                End If

                ' With neither description nor PC name, the result is the type text followed by
                ' one trailing space.
                DescrizioneOggettoEstesa = DescrizioneTipoEProduttoreEModello & " " & DescrizioneEstesaSecondaria

            End If

            DescrizioneOggettoHardwareEstesa = DescrizioneOggettoEstesa

        End Get
    End Property

    ''' <summary>
    ''' Owner and cost-centre properties read the selections, which may have been filled by
    ''' inheritance rather than chosen by hand.
    ''' </summary>
    ReadOnly Property SIDPostazioneProprietario As Guid
        Get
            SIDPostazioneProprietario = ControlloGenericoSceltaPostazioneProprietario350.SIDPostazioneSelezionato
        End Get
    End Property

    ReadOnly Property SIDCentroCosto As Guid
        Get
            SIDCentroCosto = ControlloGenericoCentriDiCosto350.SIDCentroCostoSelezionato
        End Get
    End Property

    ReadOnly Property SIDCentroSubCosto As Guid
        Get
            SIDCentroSubCosto = ControlloGenericoCentriDiCosto350.SIDCentroSubCostoSelezionato
        End Get
    End Property

    ReadOnly Property SIDCentroSubSubCosto As Guid
        Get
            SIDCentroSubSubCosto = ControlloGenericoCentriDiCosto350.SIDCentroSubSubCostoSelezionato
        End Get
    End Property

    ''' <summary>
    ''' External support values come from the external support child control, even when its page was
    ''' disposed by the SMALLBUSINESS configuration.
    ''' </summary>
    ReadOnly Property SIDFornitoreSupporto As Guid
        Get
            SIDFornitoreSupporto = ControlloGenericoSupportoEsterno350.SIDFornitore
        End Get
    End Property

    ReadOnly Property SIDContratto As Guid
        Get
            SIDContratto = ControlloGenericoSupportoEsterno350.SIDContratto
        End Get
    End Property

    ReadOnly Property SIDPriorità As Guid
        Get
            SIDPriorità = ControlloGenericoSupportoEsterno350.SIDPriorità
        End Get
    End Property

    ReadOnly Property SIDCopertura As Guid
        Get
            SIDCopertura = ControlloGenericoSupportoEsterno350.SIDCopertura
        End Get
    End Property

    ''' <summary>
    ''' Internal support values come from the internal support child control.
    ''' </summary>
    ReadOnly Property AttivaAssistenza As Boolean
        Get
            AttivaAssistenza = ControlloGenericoSupportoInterno350.AttivaAssistenza
        End Get
    End Property

    ReadOnly Property SIDTipoGruppoSupporto1 As Guid
        Get
            SIDTipoGruppoSupporto1 = ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto1
        End Get
    End Property

    ReadOnly Property SIDTipoGruppoSupporto2 As Guid
        Get
            SIDTipoGruppoSupporto2 = ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto2
        End Get
    End Property

    ReadOnly Property SIDGruppoSupporto As Guid
        Get
            SIDGruppoSupporto = ControlloGenericoSupportoInterno350.SIDGruppoSupporto
        End Get
    End Property

    ''' <summary>
    ''' BIOS, CPU, operating-system and phone properties all read the technical-data child control.
    ''' </summary>
    ReadOnly Property VersioneBIOS As String
        Get
            VersioneBIOS = ControlloOggettoHardwareDatiTecnici350.VersioneBios
        End Get
    End Property

    ReadOnly Property DataBIOS As Date
        Get
            DataBIOS = ControlloOggettoHardwareDatiTecnici350.DataBIOS
        End Get
    End Property

    ReadOnly Property PasswordBIOS As String
        Get
            PasswordBIOS = ControlloOggettoHardwareDatiTecnici350.PasswordBIOS
        End Get
    End Property

    ReadOnly Property RAM As Long
        Get
            RAM = ControlloOggettoHardwareDatiTecnici350.RAM
        End Get
    End Property

    ReadOnly Property NumeroCPU As Short
        Get
            NumeroCPU = ControlloOggettoHardwareDatiTecnici350.NumeroCPU
        End Get
    End Property

    ReadOnly Property NumeroCore As Short
        Get
            NumeroCore = ControlloOggettoHardwareDatiTecnici350.NumeroCore
        End Get
    End Property

    ReadOnly Property NumeroVCPU As Short
        Get
            NumeroVCPU = ControlloOggettoHardwareDatiTecnici350.NumeroVCPU
        End Get
    End Property

    ReadOnly Property TipoCPU As String
        Get
            TipoCPU = ControlloOggettoHardwareDatiTecnici350.TipoCPU
        End Get
    End Property

    ReadOnly Property VelocitàCPU As Short
        Get
            VelocitàCPU = ControlloOggettoHardwareDatiTecnici350.VelocitàCPU
        End Get
    End Property

    ReadOnly Property NomeSistemaOperativo As String
        Get
            NomeSistemaOperativo = ControlloOggettoHardwareDatiTecnici350.NomeSistemaOperativo
        End Get
    End Property

    ReadOnly Property VersioneSistemaOperativo As String
        Get
            VersioneSistemaOperativo = ControlloOggettoHardwareDatiTecnici350.VersioneSistemaOperativo
        End Get
    End Property

    ReadOnly Property ServicePackSistemaOperativo As String
        Get
            ServicePackSistemaOperativo = ControlloOggettoHardwareDatiTecnici350.ServicePackSistemaOperativo
        End Get
    End Property

    ReadOnly Property LinguaSistemaOperativo As String
        Get
            LinguaSistemaOperativo = ControlloOggettoHardwareDatiTecnici350.LinguaSistemaOperativo
        End Get
    End Property

    ReadOnly Property IMEI As String
        Get
            IMEI = ControlloOggettoHardwareDatiTecnici350.IMEI
        End Get
    End Property

    ReadOnly Property IMEI2 As String
        Get
            IMEI2 = ControlloOggettoHardwareDatiTecnici350.IMEI2
        End Get
    End Property

    ReadOnly Property MSISDN As String
        Get
            MSISDN = ControlloOggettoHardwareDatiTecnici350.MSISDN
        End Get
    End Property

    ReadOnly Property PIN As String
        Get
            PIN = ControlloOggettoHardwareDatiTecnici350.PIN
        End Get
    End Property

    ReadOnly Property PUK As String
        Get
            PUK = ControlloOggettoHardwareDatiTecnici350.PUK
        End Get
    End Property

    ''' <summary>
    ''' Purchase, guarantee and identifying-code properties read the economic-data child control;
    ''' the detected codes are not exposed.
    ''' </summary>
    ReadOnly Property NumeroBolla As String
        Get
            NumeroBolla = ControlloOggettoHardwareDatiEconomici350.NumeroBolla
        End Get
    End Property

    ReadOnly Property DataBolla As Date
        Get
            DataBolla = ControlloOggettoHardwareDatiEconomici350.DataBolla
        End Get
    End Property

    ReadOnly Property SIDFornitoreAcquisto As Guid
        Get
            SIDFornitoreAcquisto = ControlloOggettoHardwareDatiEconomici350.SIDFornitoreAcquisto
        End Get
    End Property

    ReadOnly Property DurataGaranziaMesi As Byte
        Get
            DurataGaranziaMesi = ControlloOggettoHardwareDatiEconomici350.DurataGaranziaMesi
        End Get
    End Property

    ReadOnly Property DataDecorrenzaGaranzia As Date
        Get
            DataDecorrenzaGaranzia = ControlloOggettoHardwareDatiEconomici350.DataDecorrenzaGaranzia
        End Get
    End Property

    ReadOnly Property Matricola As String
        Get
            Matricola = ControlloOggettoHardwareDatiEconomici350.Matricola
        End Get
    End Property

    ReadOnly Property SerialNumber As String
        Get
            SerialNumber = ControlloOggettoHardwareDatiEconomici350.SerialNumber
        End Get
    End Property

    ReadOnly Property SerialNumber2 As String
        Get
            SerialNumber2 = ControlloOggettoHardwareDatiEconomici350.SerialNumber2
        End Get
    End Property

    ReadOnly Property UUID As Guid
        Get
            UUID = ControlloOggettoHardwareDatiEconomici350.UUID
        End Get
    End Property

    ''' <summary>
    ''' The notes text comes from the notes child control; the audit values are not exposed.
    ''' </summary>
    ReadOnly Property Note As String
        Get
            Note = ControlloGenericoNote350.Note
        End Get
    End Property

    ''' <summary>
    ''' Flag properties read the selected SID and note of each of the three slots.
    ''' </summary>
    ReadOnly Property SIDFlag1Hardware As Guid
        Get
            SIDFlag1Hardware = ControlloOggettoHardwareFlag350.SIDFlag1HardwareSelezionato
        End Get
    End Property

    ReadOnly Property NoteFlag1Hardware As String
        Get
            NoteFlag1Hardware = ControlloOggettoHardwareFlag350.NoteFlag1Hardware
        End Get
    End Property

    ReadOnly Property SIDFlag2Hardware As Guid
        Get
            SIDFlag2Hardware = ControlloOggettoHardwareFlag350.SIDFlag2HardwareSelezionato
        End Get
    End Property

    ReadOnly Property NoteFlag2Hardware As String
        Get
            NoteFlag2Hardware = ControlloOggettoHardwareFlag350.NoteFlag2Hardware
        End Get
    End Property

    ReadOnly Property SIDFlag3Hardware As Guid
        Get
            SIDFlag3Hardware = ControlloOggettoHardwareFlag350.SIDFlag3HardwareSelezionato
        End Get
    End Property

    ReadOnly Property NoteFlag3Hardware As String
        Get
            NoteFlag3Hardware = ControlloOggettoHardwareFlag350.NoteFlag3Hardware
        End Get
    End Property

#End Region

#Region "Eventi controlli"

    ''' <summary>
    ''' Hides all child controls, then marks only those belonging to the selected page for
    ''' rendering, under a wait cursor. The cost-centre page shows both the owner selector and the
    ''' cost-centre editor. A page whose upper-cased Name matches no constant ends with no child
    ''' control rendered.
    ''' </summary>
    Private Sub TabControlPostazione_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControlOggettoHardware.Selected

        'Nasconde tutti i controlli
        NascondiSottocontrolli()

        ' The wait cursor covers the rendering set off by the flag assignments below and is reset
        ' once the Select Case ends.
        Me.Cursor = Cursors.WaitCursor

        ' ToUpper makes the comparison independent of the case used for the page names in the
        ' designer.
        Select Case e.TabPage.Name.ToUpper

            Case TAB_PAGE_GENERALE

                ControlloOggettoHardwareDatiRentador350.ControlloDaRenderizzare = True

            Case TAB_PAGE_CONTROLLO_REMOTO

                ControlloOggettoHardwareControlloRemoto350.ControlloDaRenderizzare = True

            Case TAB_PAGE_MODELLO

                ControlloOggettoHardwareTipoHardware350.ControlloDaRenderizzare = True

            Case TAB_PAGE_DATI_TECNICI

                ControlloOggettoHardwareDatiTecnici350.ControlloDaRenderizzare = True

            Case TAB_PAGE_DATI_ECONOMICI

                ControlloOggettoHardwareDatiEconomici350.ControlloDaRenderizzare = True

            Case TAB_PAGE_CENTRI_DI_COSTO

                ControlloGenericoSceltaPostazioneProprietario350.ControlloDaRenderizzare = True

                ControlloGenericoCentriDiCosto350.ControlloDaRenderizzare = True

            Case TAB_PAGE_SUPPORTO_INTERNO

                ControlloGenericoSupportoInterno350.ControlloDaRenderizzare = True

            Case TAB_PAGE_SUPPORTO_ESTERNO

                ControlloGenericoSupportoEsterno350.ControlloDaRenderizzare = True

            Case TAB_PAGE_FLAG

                ControlloOggettoHardwareFlag350.ControlloDaRenderizzare = True

            Case TAB_PAGE_DOCUMENTI

                ControlloOggettoHardwareDocumenti350.ControlloDaRenderizzare = True

            Case TAB_PAGE_NOTE

                ControlloGenericoNote350.ControlloDaRenderizzare = True

        End Select

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Reports user edits of the description. Writes made during a load or by ResettaDatiControllo
    ''' are filtered out by the flag.
    ''' </summary>
    Private Sub TextBoxDescrizioneHardware_TextChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles TextBoxDescrizioneHardware.TextChanged

        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()

    End Sub

    ''' <summary>
    ''' A count above one switches all twelve child controls to multi-object mode; one or less
    ''' switches them back. Example: going from 1 to 3 calls AttivaControlliMultioggetto, and from 3
    ''' back to 1 calls DisattivaControlliMultioggetto. Setting the spinner value in CaricaDati also
    ''' runs this handler when the value changes, outside the loading flag.
    ''' </summary>
    Private Sub NumericUpDownOggettiDaCreare_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles NumericUpDownOggettiDaCreare.ValueChanged

        If NumericUpDownOggettiDaCreare.Value > 1 Then

            AttivaControlliMultioggetto()

        Else

            DisattivaControlliMultioggetto()

        End If

        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()

    End Sub


    Private Sub ControlloOggettoHardwareDatiRentador350_Load(sender As System.Object, e As System.EventArgs) _
        Handles ControlloOggettoHardwareDatiRentador350.Load
    End Sub

    ''' <summary>
    ''' Forwards a child control's change to the host unless this control is loading. The other
    ''' ValoriModificati handlers below follow the same rule.
    ''' </summary>
    Private Sub ControlloOggettoHardwareDatiRentador350_ValoriModificati() _
        Handles ControlloOggettoHardwareDatiRentador350.ValoriModificati

        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()

    End Sub

    Private Sub ControlloOggettoHardwareTipoHardware350_Load(sender As System.Object, e As System.EventArgs) _
        Handles ControlloOggettoHardwareTipoHardware350.Load
    End Sub

    Private Sub ControlloOggettoHardwareTipoHardware350_ValoriModificati() _
        Handles ControlloOggettoHardwareTipoHardware350.ValoriModificati

        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()

    End Sub

    Private Sub ControlloOggettoHardwareDatiTecnici350_Load(sender As System.Object, e As System.EventArgs) _
        Handles ControlloOggettoHardwareDatiTecnici350.Load
    End Sub

    Private Sub ControlloOggettoHardwareDatiTecnici350_ValoriModificati() _
        Handles ControlloOggettoHardwareDatiTecnici350.ValoriModificati

        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()

    End Sub

    Private Sub ControlloOggettoHardwareDatiEconomici350_Load(sender As System.Object, e As System.EventArgs) _
        Handles ControlloOggettoHardwareDatiEconomici350.Load
    End Sub

    Private Sub ControlloOggettoHardwareDatiEconomici350_ValoriModificati() _
        Handles ControlloOggettoHardwareDatiEconomici350.ValoriModificati

        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()

    End Sub

    ''' <summary>
    ''' Keeps the field and the owner selector's enabled state equal to the check box. When ticked,
    ''' the owner becomes the hardware's own workstation and the selector is reloaded with it. If
    ''' cost centres are also inherited, the cost-centre editor is reloaded from the centres the
    ''' selector then reports. Unticking only enables the selector and keeps its current choice. The
    ''' loading flag is not tested, so this also runs when
    ''' CaricaDatiSottocontrolloSceltaProprietario changes the check box.
    ''' </summary>
    Private Sub CheckBoxEreditaProprietarioDaPostazione_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CheckBoxEreditaProprietarioDaPostazione.CheckedChanged

        EreditaProprietarioDaPostazione_internal = CheckBoxEreditaProprietarioDaPostazione.Checked

        ControlloGenericoSceltaPostazioneProprietario350.ControlloAbilitato = Not EreditaProprietarioDaPostazione_internal

        If EreditaProprietarioDaPostazione_internal Then

            ' The internal owner field is set to the workstation as well, so it matches what the
            ' selector is about to show.
            SIDPostazioneProprietario_internal = SIDPostazione_internal

            ControlloGenericoSceltaPostazioneProprietario350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
             My.Resources.Proprietario, SIDPostazione_internal)

            ' The centres are read from the owner selector after its reload above, so these two
            ' calls must stay in this order.
            If CheckBoxEreditaCentriCostoDaProprietario.Checked Then

                ControlloGenericoCentriDiCosto350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
                                                             ControlloGenericoSceltaPostazioneProprietario350.SIDCentroCosto,
                                                             ControlloGenericoSceltaPostazioneProprietario350.SIDCentroSubCosto, ControlloGenericoSceltaPostazioneProprietario350.SIDCentroSubSubCosto)

            End If

        End If

    End Sub

    Private Sub ControlloGenericoSceltaPostazioneProprietario350_Load(sender As System.Object, e As System.EventArgs) _
        Handles ControlloGenericoSceltaPostazioneProprietario350.Load
    End Sub

    ''' <summary>
    ''' When the user picks another owner and the cost centres are inherited, the cost-centre editor
    ''' takes that owner's centres; then the change is reported. During a load, neither the refresh
    ''' nor the event happens.
    ''' </summary>
    Private Sub ControlloGenericoSceltaPostazione350_ValoriModificati() _
        Handles ControlloGenericoSceltaPostazioneProprietario350.ValoriModificati

        If Not SwControlloInCaricamento_internal Then

            'Aggiorna i centri di costo qualora la CheckBox per ereditarli sia selezionata

            If CheckBoxEreditaCentriCostoDaProprietario.Checked Then

                ControlloGenericoCentriDiCosto350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
                 ControlloGenericoSceltaPostazioneProprietario350.SIDCentroCosto, ControlloGenericoSceltaPostazioneProprietario350.SIDCentroSubCosto,
                 ControlloGenericoSceltaPostazioneProprietario350.SIDCentroSubSubCosto)

            End If

            RaiseEvent ValoriModificati()

        End If

    End Sub

    ''' <summary>
    ''' Copies the check box into EreditaCentriCostoDaProprietario_internal and enables the
    ''' cost-centre editor only when the centres are not inherited. When ticked, the source depends
    ''' on the owner flag: with the owner inherited from the workstation, the workstation centres
    ''' loaded by CaricaDatiCentriCostoPostazione are used; otherwise, the centres of the owner
    ''' shown in the selector. Unticking leaves the current centres in place.
    ''' </summary>
    Private Sub CheckBoxEreditaCentriCostoDaProprietario_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CheckBoxEreditaCentriCostoDaProprietario.CheckedChanged


        EreditaCentriCostoDaProprietario_internal = CheckBoxEreditaCentriCostoDaProprietario.Checked

        ControlloGenericoCentriDiCosto350.ControlloAbilitato = Not EreditaCentriCostoDaProprietario_internal

        If EreditaCentriCostoDaProprietario_internal Then

            ' Tests the private owner flag, which the owner check box handler keeps current. On
            ' the CaricaDati path the owner check box is set first, so the flag is already up to
            ' date here.
            If EreditaProprietarioDaPostazione_internal Then

                ControlloGenericoCentriDiCosto350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
                 SIDCentroCostoPostazione_internal, SIDCentroSubCostoPostazione_internal, SIDCentroSubSubCostoPostazione_internal)

                ' Leaving here keeps the owner-based reload below from overwriting the workstation
                ' centres just loaded.
                Exit Sub

            End If

            ' The owner is not inherited, so the centres come from the owner workstation currently
            ' shown in the selector.
            ControlloGenericoCentriDiCosto350.CaricaDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal,
                ControlloGenericoSceltaPostazioneProprietario350.SIDCentroCosto,
                ControlloGenericoSceltaPostazioneProprietario350.SIDCentroSubCosto, ControlloGenericoSceltaPostazioneProprietario350.SIDCentroSubSubCosto)

        End If

    End Sub

    Private Sub ControlloGenericoCentriDiCosto350_Load(sender As System.Object, e As System.EventArgs) _
        Handles ControlloGenericoCentriDiCosto350.Load
    End Sub

    ''' <summary>
    ''' Cost-centre edits are forwarded unless a load is running, including changes made by hand
    ''' after inheritance is switched off.
    ''' </summary>
    Private Sub ControlloGenericoCentriDiCosto350_ValoriModificati() _
        Handles ControlloGenericoCentriDiCosto350.ValoriModificati

        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()

    End Sub

    Private Sub ControlloGenericoSupportoInterno350_Load(sender As System.Object, e As System.EventArgs) _
        Handles ControlloGenericoSupportoInterno350.Load
    End Sub

    Private Sub ControlloGenericoSupportoInterno350_ValoriModificati() _
        Handles ControlloGenericoSupportoInterno350.ValoriModificati

        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()

    End Sub

    Private Sub ControlloGenericoSupportoEsterno350_Load(sender As System.Object, e As System.EventArgs) _
        Handles ControlloGenericoSupportoEsterno350.Load
    End Sub

    Private Sub ControlloGenericoSupportoEsterno350_ValoriModificati() _
        Handles ControlloGenericoSupportoEsterno350.ValoriModificati

        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()

    End Sub

    Private Sub ControlloOggettoHardwareFlag350_Load(sender As System.Object, e As System.EventArgs) _
        Handles ControlloOggettoHardwareFlag350.Load
    End Sub

    Private Sub ControlloOggettoHardwareFlag350_ValoriModificati() _
        Handles ControlloOggettoHardwareFlag350.ValoriModificati

        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()

    End Sub

    Private Sub ControlloGenericoNote350_Load(sender As System.Object, e As System.EventArgs) _
        Handles ControlloGenericoNote350.Load
    End Sub

    Private Sub ControlloGenericoNote350_ValoriModificati() _
        Handles ControlloGenericoNote350.ValoriModificati

        If Not SwControlloInCaricamento_internal Then RaiseEvent ValoriModificati()

    End Sub

#End Region

End Class
