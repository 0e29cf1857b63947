' Edits one hardware item, or prepares a batch of new ones. It reads a Hardware row into private
' fields, pushes those fields into twelve tabbed sub-panels, and later sends the panels' current
' values to a stored procedure or to a bulk-creation dialog. CaricaDati must be the first call: it
' binds the instance to one server and database, stores the location ids, loads or resets the
' fields, reads the workstation's cost centres and then fills every panel. A shared loading flag
' keeps values written during loading from being reported as ValoriModificati. Two inheritance
' checkboxes reload the owner chooser and the cost-centre panel from each other.
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa

''' <summary>
''' Tabbed editor for one hardware item, or for a batch of new items. It keeps the loaded values in
''' _internal fields and reads edits back from its sub-panels when saving.
''' </summary>
Public Class ControlloOggettoHardware351
    ''' <summary>
    ''' ValoriModificati reports user edits made outside loading. ValoriSalvati follows a successful
    ''' single-item save.
    ''' </summary>
    Public Delegate Sub ValoriModificatiEventHandler()
    Public Delegate Sub ValoriSalvatiEventHandler()
    Public Delegate Sub RichiestaModificaPuntatorePostazioneEventHandler(ByVal SIDPostazione As Guid)
    ''' <summary>
    ''' Each event carries no data. A listener that needs the edited values reads this control's
    ''' public properties, which return the sub-panels' current contents rather than the loaded
    ''' fields. ValoriModificati can fire many times in one editing session, once for each forwarded
    ''' change.
    ''' </summary>
    Public Event ValoriModificati As ValoriModificatiEventHandler
    Public Event ValoriSalvati As ValoriSalvatiEventHandler
    Public Event RichiestaModificaPuntatorePostazione As RichiestaModificaPuntatorePostazioneEventHandler
    ''' <summary>
    ''' Each constant must equal the upper-cased designer Name of its TabPage, because
    ''' TabControlPostazione_Selected compares the selected page against these values.
    ''' </summary>
    Private Const TAB_PAGE_GENERALE As String = "TABPAGEGENERALE"
    ''' <summary>
    ''' Example: a page whose designer Name is TabPageDatiTecnici matches TAB_PAGE_DATI_TECNICI. A
    ''' page with any other Name matches no Case and leaves every panel unflagged.
    ''' </summary>
    Private Const TAB_PAGE_CONTROLLO_REMOTO As String = "TABPAGECONTROLLOREMOTO"
    Private Const TAB_PAGE_MODELLO As String = "TABPAGEMODELLO"
    Private Const TAB_PAGE_DATI_TECNICI As String = "TABPAGEDATITECNICI"
    Private Const TAB_PAGE_DATI_ECONOMICI As String = "TABPAGEDATIECONOMICI"
    Private Const TAB_PAGE_CENTRI_DI_COSTO As String = "TABPAGECENTRIDICOSTO"
    ''' <summary>
    ''' These two pages are disposed by InizializzaControllo in the SMALLBUSINESS configuration. A
    ''' disposed page is no longer in the tab control, so its Case branch in
    ''' TabControlPostazione_Selected cannot be reached in that configuration.
    ''' </summary>
    Private Const TAB_PAGE_SUPPORTO_INTERNO As String = "TABPAGESUPPORTOINTERNO"
    Private Const TAB_PAGE_SUPPORTO_ESTERNO As String = "TABPAGESUPPORTOESTERNO"
    Private Const TAB_PAGE_FLAG As String = "TABPAGEFLAG"
    Private Const TAB_PAGE_DOCUMENTI As String = "TABPAGEDOCUMENTI"
    Private Const TAB_PAGE_NOTE As String = "TABPAGENOTE"
    ''' <summary>
    ''' The first flag is True only while database reads are filling fields. The second flag is set
    ''' once by InizializzaControllo.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' Guards InizializzaControllo so that its body runs once per instance; nothing in this class
    ''' sets it back to False.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Captured by the first InizializzaControllo call only. The three values are passed unchanged
    ''' to every sub-panel except the notes panel and to every dialog opened from here. Server and
    ''' database also build the connection string for both reads.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Read once through the helper at initialisation. It is used only as an argument to the
    ''' uniqueness check before a single-item save; the print preview is given its own fixed version
    ''' instead.
    ''' </summary>
    Private VersioneDatabase_internal As Version
    ''' <summary>
    ''' Stored-procedure helper built from the timeout. Besides the save, it supplies the connection
    ''' string for both reads, the configuration and version lookups and the type-description
    ''' fallback. After a save it also holds the ErroreProcedura and DescrizioneErrore state that
    ''' the result is taken from.
    ''' </summary>
    Private LogiXSP_internal As SP
    ''' <summary>
    ''' Read only in CaricaDati, for the minimum and maximum of the item counter.
    ''' </summary>
    Private ChiaviRegistro_internal As ChiaviRegistro
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix
    ''' <summary>
    ''' Used only for the uniqueness check in SPHardwareCreaOModifica.
    ''' </summary>
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Location path of the item. All seven ids are overwritten on each CaricaDati call and passed
    ''' to both save paths. SIDOrganizzazione_internal also filters both queries and goes to every
    ''' sub-panel that receives database arguments.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDArea_internal As Guid
    Private SIDSito_internal As Guid
    Private SIDBuilding_internal As Guid
    Private SIDPiano_internal As Guid
    Private SIDRoom_internal As Guid
    ''' <summary>
    ''' The item's own workstation. It is the source of the owner when the inherit-owner box is
    ''' ticked, and the key of the workstation cost-centre query in CaricaDatiCentriCostoPostazione.
    ''' </summary>
    Private SIDPostazione_internal As Guid
    ''' <summary>
    ''' GUID_NULLO marks a new item. For a missing row the requested id is kept, so
    ''' MostraElencoModifiche, the print preview and the two panels that receive only the id still
    ''' use it.
    ''' </summary>
    Private SIDHardware_internal As Guid
    ''' <summary>
    ''' From here down, apart from the workstation cost-centre fields, the fields are set by
    ''' CaricaDatiControllo or ResettaDatiControllo and then handed to sub-panels. Neither save path
    ''' reads them: both read the panels and checkboxes. Edits therefore do not flow back into these
    ''' fields, except the inheritance flags and the owner, which the checkbox handlers update.
    ''' </summary>
    Private AttivaAggiornamentoAutomatico_internal As Boolean
    Private DominioWorkgroup_internal As String
    Private NomeNetBIOS_internal As String
    Private DataUltimoAggiornamentoAutomatico_internal As Date
    Private SIDTipoHardware_internal As Guid
    Private SIDProduttoreHardware_internal As Guid
    Private SIDModelloHardware_internal As Guid
    ''' <summary>
    ''' Detected producer and model texts. They are kept apart from the chosen producer and model
    ''' ids above and passed together with them to the type panel.
    ''' </summary>
    Private DescrizioneProduttoreRilevata_internal As String
    Private DescrizioneModelloRilevata_internal As String
    Private VersioneBIOS_internal As String
    Private DataBIOS_internal As Date
    Private PasswordBIOS_internal As String
    ''' <summary>
    ''' Long because the column is read with GetInt64 from a bigint. The RAM property returns the
    ''' technical panel's value as Long too.
    ''' </summary>
    Private RAM_internal As Long
    ''' <summary>
    ''' The CPU counts and the speed are Short, matching GetInt16 on smallint columns, so each is
    ''' limited to 32767.
    ''' </summary>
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
    ''' These two flags also change after loading. The checkbox handlers copy each box into its
    ''' field, and the cost-centre handler chooses its source from
    ''' EreditaProprietarioDaPostazione_internal rather than from the box.
    ''' </summary>
    Private EreditaProprietarioDaPostazione_internal As Boolean
    Private EreditaCentriCostoDaProprietario_internal As Boolean
    ''' <summary>
    ''' Stored owner workstation. Whenever the inherit-owner box becomes ticked, including while the
    ''' panels load, it is overwritten with SIDPostazione_internal before the chooser is loaded.
    ''' </summary>
    Private SIDPostazioneProprietario_internal As Guid
    ''' <summary>
    ''' The item's own cost-centre levels. CaricaDatiSottocontrolloCentriDiCosto always loads these
    ''' three into the panel, after any inherited values that the checkbox handler may have loaded
    ''' first.
    ''' </summary>
    Private SIDCentroCosto_internal As Guid
    Private SIDCentroSubCosto_internal As Guid
    Private SIDCentroSubSubCosto_internal As Guid
    ''' <summary>
    ''' These are the cost centres of the item's workstation, separate from the item's own
    ''' SIDCentroCosto fields above. They are used only for inheritance.
    ''' </summary>
    Private SIDCentroCostoPostazione_internal As Guid
    Private SIDCentroSubCostoPostazione_internal As Guid
    Private SIDCentroSubSubCostoPostazione_internal As Guid
    ''' <summary>
    ''' Expiry date, read as column 64 and passed to the general panel. Both save paths take it back
    ''' from that panel.
    ''' </summary>
    Private DataScadenzaElemento_internal As Date
    Private AttivaAssistenza_internal As Boolean
    ''' <summary>
    ''' Internal support assignment: two group-type ids and a group id. They are passed together
    ''' with AttivaAssistenza to the internal support panel.
    ''' </summary>
    Private SIDTipoGruppoSupporto1_internal As Guid
    Private SIDTipoGruppoSupporto2_internal As Guid
    Private SIDGruppoSupporto_internal As Guid
    Private NumeroBolla_internal As String
    Private DataBolla_internal As Date
    Private SIDFornitoreAcquisto_internal As Guid
    ''' <summary>
    ''' Byte, matching GetByte on a tinyint column, so a warranty can span 0 to 255 months.
    ''' </summary>
    Private DurataGaranziaMesi_internal As Byte
    Private DataDecorrenzaGaranzia_internal As Date
    Private Matricola_internal As String
    Private SerialNumber_internal As String
    Private SerialNumber2_internal As String
    ''' <summary>
    ''' GUID_NULLO after a reset. The stored UUID reaches the uniqueness check and the single save
    ''' through the economic panel's UUID property.
    ''' </summary>
    Private UUID_internal As Guid
    ''' <summary>
    ''' Detected counterparts of the matricola, serial number and UUID. They are passed to the
    ''' economic panel, and neither save call reads them back from it.
    ''' </summary>
    Private MatricolaRilevata_internal As String
    Private SerialNumberRilevato_internal As String
    Private UUIDRilevato_internal As Guid
    ''' <summary>
    ''' Three flag slots, each an id with its own note text. ResettaDatiControllo gives each id
    ''' GUID_SISTEMA and each note an empty string.
    ''' </summary>
    Private SIDFlag1Hardware_internal As Guid
    Private NoteFlag1Hardware_internal As String
    Private SIDFlag2Hardware_internal As Guid
    Private NoteFlag2Hardware_internal As String
    Private SIDFlag3Hardware_internal As Guid
    Private NoteFlag3Hardware_internal As String
    ''' <summary>
    ''' External support: supplier, contract, priority and coverage, in the order that the external
    ''' support panel and both save calls use.
    ''' </summary>
    Private SIDFornitoreSupporto_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDPriorità_internal As Guid
    Private SIDCopertura_internal As Guid
    Private Note_internal As String
    ''' <summary>
    ''' Audit values read from the last four columns. They are shown by the notes panel and never
    ''' sent by either save path.
    ''' </summary>
    Private DataModifica_internal As Date
    Private LoginOperatoreModifica_internal As String
    Private DataCreazione_internal As Date
    Private LoginOperatoreCreazione_internal As String

    ''' <summary>
    ''' Builds the helpers that every query and lookup below depends on. Until it has run,
    ''' LogiXSP_internal, ChiaviRegistro_internal and ModuliComuni_internal are Nothing. CaricaDati
    ''' is the only caller, and it calls this before anything else.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Short)

        ' Only the first call stores the server, database and timeout and builds the helpers.
        ' Later calls with different values are ignored, so one instance stays bound to the
        ' database it was first loaded from.
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ' Both lookups go through the helper created on the line above, so that line must come
            ' first. The configuration lookup uses the fields just stored, which hold the same
            ' values as the arguments.
            VersioneDatabase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer, NomeDatabase)
            ChiaviRegistro_internal = New ChiaviRegistro
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDatabase_internal)
            ' Built with the same timeout as the stored-procedure helper; it serves only the
            ' uniqueness check.
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ' In the LiteMaster configuration both support tabs are disposed. This removes them,
            ' together with the panels they contain, from the tab control.
            If ConfigurazioneLanleRix_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then
                TabPageSupportoInterno.Dispose()
                TabPageSupportoEsterno.Dispose()
            End If
            ' All panels start unflagged and only the general panel is flagged. That matches the
            ' page selected at start (SelectedIndex 0). The other panels are flagged when their
            ' tab is selected.
            NascondiSottocontrolli()
            ControlloOggettoHardwareDatiRentador351.ControlloDaRenderizzare = True
        End If

    End Sub

    ''' <summary>
    ''' Entry point for the control. GUID_NULLO as SIDHardware means a new item. The location ids
    ''' are stored on every call, but the server and database are taken only on the first one.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Short, _
                          ByVal SIDOrganizzazione As Guid, _
                          ByVal SIDArea As Guid, _
                          ByVal SIDSito As Guid, _
                          ByVal SIDBuilding As Guid, _
                          ByVal SIDPiano As Guid, _
                          ByVal SIDRoom As Guid, _
                          ByVal SIDPostazione As Guid, _
                          ByVal SIDHardware As Guid)

        ' Must come first. The counter bounds need ChiaviRegistro_internal, and
        ' CaricaDatiControllo, CaricaDatiCentriCostoPostazione and every sub-panel load need the
        ' server, database and helper it stores.
        Call InizializzaControllo(NomeServer, _
                                  NomeDatabase, _
                                  ConnectionTimeOut)
        ' Calling CaricaDati again on the same instance replaces these ids and reloads everything,
        ' but still against the server and database from the first call.
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDArea_internal = SIDArea
        SIDSito_internal = SIDSito
        SIDBuilding_internal = SIDBuilding
        SIDPiano_internal = SIDPiano
        SIDRoom_internal = SIDRoom
        SIDPostazione_internal = SIDPostazione
        SIDHardware_internal = SIDHardware
        ' The item counter applies only to a new item. For an existing item it is hidden and its
        ' value is never set, so it keeps its designer default and SPHardwareCreaOModifica takes
        ' the single-item path.
        If SIDHardware_internal <> GUID_NULLO Then
            LabelDescrizioneOggettiDaCreare.Hide()
            NumericUpDownOggettiDaCreare.Hide()
        Else
            ' Both bounds come from registry keys. Value is assigned after Minimum and Maximum, so
            ' it is checked against the new range, and a new item starts at the minimum count.
            NumericUpDownOggettiDaCreare.Minimum = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente_MinValue
            NumericUpDownOggettiDaCreare.Maximum = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente
            NumericUpDownOggettiDaCreare.Value = ChiaviRegistro_internal.NumeroMassimoOggettiCreabiliContemporaneamente_MinValue
        End If
        ' The fields must be filled before CaricaDatiSottocontrolli, because each sub-panel is
        ' loaded from the _internal fields and not from the database.
        If SIDHardware_internal = GUID_NULLO Then
            ' A new item gets defaults instead of a query, so no connection is opened for it here;
            ' the workstation cost-centre read below still opens one.
            ResettaDatiControllo()
        Else
            ' An exception from a getter without fallback leaves CaricaDati from here, after the
            ' reader has been closed. The workstation read and the sub-panel loads below then do
            ' not run.
            CaricaDatiControllo()
        End If
        ' This runs for new items too, since it depends only on SIDPostazione_internal.
        CaricaDatiCentriCostoPostazione()
        ' CaricaDatiCentriCostoPostazione must run before this call. If the inherit-cost box
        ' becomes ticked during the panel loads while the owner is inherited, its handler loads
        ' the workstation cost-centre fields, which must already hold this workstation's values.
        CaricaDatiSottocontrolli()

    End Sub

    ''' <summary>
    ''' Localises the texts, clears the label backgrounds and then numbers the tab order in a fixed
    ''' visiting sequence. TabIndex orders only controls with the same parent, so the running
    ''' counter just has to increase in the intended order.
    ''' </summary>
    Private Sub ControlloPostazione350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Texts are localised here on Load and not by CaricaDati, so loading another item does not
        ' redo them.
        Call GlobalizzaControlli()
        ' The designer gives both labels a coloured background; at runtime it is made transparent.
        LabelDescrizioneDescrizioneHardware.BackColor = Color.Transparent
        LabelDescrizioneOggettiDaCreare.BackColor = Color.Transparent
        ' Worked order: the description gets 0, the counter 1, the tab control 2, and the panels
        ' start at 3. Each value is one above the previous assignment, whatever the parent of the
        ' control.
        Dim IndiceTabOrder As Integer = 0
        TextBoxDescrizioneHardware.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        NumericUpDownOggettiDaCreare.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        TabControlOggettoHardware.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ControlloOggettoHardwareDatiRentador351.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ControlloOggettoHardwareControlloRemoto350.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ControlloOggettoHardwareTipoHardware350.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ControlloOggettoHardwareDatiTecnici350.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ControlloOggettoHardwareDatiEconomici350.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ControlloGenericoCentriDiCosto350.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ' The two checkboxes and the owner chooser are numbered inherit-owner box, then chooser,
        ' then inherit-cost box. That is their Tab order wherever they share a parent.
        CheckBoxEreditaProprietarioDaPostazione.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ControlloGenericoSceltaPostazioneProprietario350.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        CheckBoxEreditaCentriCostoDaProprietario.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ControlloGenericoCentriDiCosto350.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ControlloGenericoSupportoInterno350.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ControlloGenericoSupportoEsterno350.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ControlloOggettoHardwareFlag350.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ControlloOggettoHardwareDocumenti350.TabIndex = IndiceTabOrder
        IndiceTabOrder += 1
        ControlloGenericoNote350.TabIndex = IndiceTabOrder

    End Sub

    ''' <summary>
    ''' Called on each Load. Every text comes from My.Resources, so the captions follow the
    ''' resources of the current UI culture.
    ''' </summary>
    Private Sub GlobalizzaControlli()

        ' Replaces the designer's placeholder texts, which equal the control names, with localised
        ' resources.
        LabelDescrizioneDescrizioneHardware.Text = My.Resources.Descrizione_oggetto
        LabelDescrizioneOggettiDaCreare.Text = My.Resources.Oggetti_da_creare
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
    ''' Focus has no effect while the text box cannot receive focus, for example before the control
    ''' is visible, so this works only once the control is shown.
    ''' </summary>
    Public Sub SetFocusIniziale()

        TextBoxDescrizioneHardware.Focus()

    End Sub

    ''' <summary>
    ''' Loads the Hardware row into the _internal fields and the description box. The sub-panels are
    ''' filled later by CaricaDatiSottocontrolli.
    ''' </summary>
    Private Sub CaricaDatiControllo()

        ' Column cursor. It starts at 0 and is advanced after every read, ending at 68 on the last
        ' of the 69 selected columns. For example, UUID is column 48 and DataScadenzaElemento is
        ' column 64.
        Dim IndiceReader As Integer
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        ' Set when opening the connection or running the query fails. Neither failure stops the
        ' method: the later steps test this flag instead.
        Dim SwErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim Comando_string As String = ""

        ' While this flag is True, the TextChanged and sub-panel handlers do not raise
        ' ValoriModificati. Filling fields from the database is therefore not reported as a user
        ' edit. The flag is cleared at the end of the method.
        SwControlloInCaricamento_internal = True
        ' A new connection for each load, built from the helper's connection string for the stored
        ' server and database. It is closed in the Finally block below.
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ' If Open fails, the query below is still built and executed. ExecuteReader on a
            ' closed connection throws as well, so MessaggioErrore ends up holding the text of
            ' that second exception.
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        ' The reader is read by position, so the columns in this list must stay in exactly the
        ' order of the IndiceReader steps below. Adding or moving a column here without the same
        ' change below shifts every later field. The typed getters also need matching SQL types:
        ' bit for GetBoolean, character types for GetString, uniqueidentifier for GetGuid, bigint
        ' for RAM, smallint for the CPU counts and speed, tinyint for the warranty months and
        ' datetime for the dates. Any other type throws InvalidCastException.
        Comando_string = "Select AttivaAggiornamentoAutomatico, DescrizioneHardware, NomeNetBIOS, DominioWorkgroup, DataUltimoAggiornamentoAutomatico,"
        Comando_string &= "   SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, DescrizioneProduttoreRilevata, DescrizioneModelloRilevata,"
        Comando_string &= "   NomeSistemaOperativo, VersioneSistemaOperativo,"
        Comando_string &= "   ServicePackSistemaOperativo, LinguaSistemaOperativo,"
        Comando_string &= "   VersioneBIOS, DataBIOS, PasswordBIOS,"
        Comando_string &= "   RAM, NumeroCPU, NumeroCore, NumeroVCPU, TipoCPU, VelocitàCPU,"
        Comando_string &= "   DataUltimaLogin, LoginUtente, NomeUtente,"
        Comando_string &= "   EreditaProprietarioDaPostazione, EreditaCentriCostoDaProprietario, SIDPostazioneProprietario,"
        Comando_string &= "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto,"
        Comando_string &= "   AttivaAssistenza, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        Comando_string &= "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        Comando_string &= "   SIDFornitoreAcquisto, NumeroBolla, DataBolla,"
        Comando_string &= "   DurataGaranziaMesi, DataDecorrenzaGaranzia, Matricola, SerialNumber, SerialNumber2, UUID,"
        Comando_string &= "   MatricolaRilevata, SerialNumberRilevato, UUIDRilevato,"
        Comando_string &= "   SIDFlag1Hardware, NoteFlag1Hardware, SIDFlag2Hardware, NoteFlag2Hardware, SIDFlag3Hardware, NoteFlag3Hardware,"
        Comando_string &= "   IMEI, IMEI2, MSISDN, PIN, PUK,"
        Comando_string &= "   Note, DataScadenzaElemento,"
        ' suser_sname turns the stored operator SID into a login name and returns NULL when the
        ' SID cannot be resolved. That is why the two login reads below fall back to "---\---".
        Comando_string &= "   DataModifica, suser_sname(SIDOperatoreModifica), DataCreazione, suser_sname(Hardware.SIDOperatoreCreazione)"
        Comando_string &= " from Hardware"
        ' Both keys filter the row. An item id that belongs to another organisation therefore
        ' reads as missing and takes the "object does not exist" branch.
        Comando_string &= " where SIDOrganizzazione = @SIDOrganizzazione"
        Comando_string &= "   and SIDHardware = @SIDHardware"
        Comando = New SqlCommand(Comando_string, Connessione)
        ' Both ids are sent as parameters, typed from the Guid values by AddWithValue, so the
        ' command text never contains the values themselves.
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware_internal)
        Try
            ' The reader is assigned only on success. On failure it stays Nothing, which the
            ' Finally block checks before closing it.
            Reader = Comando.ExecuteReader()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        ' The Finally block of this Try clears the loading flag and closes the reader and
        ' connection on every outcome from here on, including an exception thrown by a getter
        ' below.
        Try
        If SwErrore = False Then
            With Reader
                ' Only the first row is read. Organisation plus item id is expected to select at
                ' most one row.
                If .HasRows = True Then
                    ' Read advances to the single expected row; the typed getters below then
                    ' address it by column index.
                    .Read()
                    IndiceReader = 0
                    AttivaAggiornamentoAutomatico_internal = .GetBoolean(IndiceReader)
                    IndiceReader += 1
                    ' Setting Text here raises TextChanged; the loading flag set above keeps that
                    ' from counting as a change.
                    TextBoxDescrizioneHardware.Text = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    NomeNetBIOS_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    DominioWorkgroup_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    ' Only DataUltimoAggiornamentoAutomatico, DataBIOS, DataUltimaLogin and the
                    ' two operator logins are wrapped. A NULL in one of those becomes DATA_DUMMY
                    ' or "---\---". A NULL in any other column throws from its getter, and that
                    ' exception is not caught in this method.
                    Try
                        DataUltimoAggiornamentoAutomatico_internal = .GetDateTime(IndiceReader)
                    Catch ex As Exception
                        DataUltimoAggiornamentoAutomatico_internal = DATA_DUMMY
                    End Try
                    IndiceReader += 1
                    ' Columns 5 to 7 are the chosen type, producer and model ids. Columns 8 and 9
                    ' hold the detected producer and model descriptions.
                    SIDTipoHardware_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    SIDProduttoreHardware_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    SIDModelloHardware_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    DescrizioneProduttoreRilevata_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    DescrizioneModelloRilevata_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    ' Columns 10 to 13 are the operating-system name, version, service pack and
                    ' language; column 14 starts the BIOS data.
                    NomeSistemaOperativo_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    VersioneSistemaOperativo_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    ServicePackSistemaOperativo_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    LinguaSistemaOperativo_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    VersioneBIOS_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    Try
                        DataBIOS_internal = .GetDateTime(IndiceReader)
                    Catch ex As Exception
                        DataBIOS_internal = DATA_DUMMY
                    End Try
                    IndiceReader += 1
                    PasswordBIOS_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    ' Column 17 is read as a 64-bit integer. Columns 18 to 20 are the CPU, core
                    ' and virtual-CPU counts and column 22 is the CPU speed, all 16-bit.
                    RAM_internal = .GetInt64(IndiceReader)
                    IndiceReader += 1
                    NumeroCPU_internal = .GetInt16(IndiceReader)
                    IndiceReader += 1
                    NumeroCore_internal = .GetInt16(IndiceReader)
                    IndiceReader += 1
                    NumeroVCPU_internal = .GetInt16(IndiceReader)
                    IndiceReader += 1
                    TipoCPU_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    VelocitàCPU_internal = .GetInt16(IndiceReader)
                    IndiceReader += 1
                    Try
                        DataUltimaLogin_internal = .GetDateTime(IndiceReader)
                    Catch ex As Exception
                        DataUltimaLogin_internal = DATA_DUMMY
                    End Try
                    IndiceReader += 1
                    ' Columns 24 and 25 are the last user's login and name, after the last-login
                    ' date in column 23.
                    LoginUtente_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    NomeUtente_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    ' Columns 26 and 27 are the stored inheritance flags. They are only stored
                    ' here; the checkboxes receive them later in CaricaDatiSottocontrolli, where
                    ' the checkbox handlers may act on them.
                    EreditaProprietarioDaPostazione_internal = .GetBoolean(IndiceReader)
                    IndiceReader += 1
                    EreditaCentriCostoDaProprietario_internal = .GetBoolean(IndiceReader)
                    IndiceReader += 1
                    SIDPostazioneProprietario_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    ' Columns 29 to 31 are the item's own cost centres at three levels. They are
                    ' read even when the item inherits its cost centres.
                    SIDCentroCosto_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    SIDCentroSubCosto_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    SIDCentroSubSubCosto_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    ' Column 32 is the internal-support switch and columns 33 to 35 the support
                    ' group data. Columns 36 to 39 are the external support supplier, contract,
                    ' priority and coverage.
                    AttivaAssistenza_internal = .GetBoolean(IndiceReader)
                    IndiceReader += 1
                    SIDTipoGruppoSupporto1_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    SIDTipoGruppoSupporto2_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    SIDGruppoSupporto_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    SIDFornitoreSupporto_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    SIDContratto_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    SIDPriorità_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    SIDCopertura_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    ' Columns 40 to 44 are the purchase data: supplier, NumeroBolla, DataBolla,
                    ' warranty months and warranty start.
                    SIDFornitoreAcquisto_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    NumeroBolla_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    DataBolla_internal = .GetDateTime(IndiceReader)
                    IndiceReader += 1
                    ' Column 43 is a tinyint read with GetByte.
                    DurataGaranziaMesi_internal = .GetByte(IndiceReader)
                    IndiceReader += 1
                    DataDecorrenzaGaranzia_internal = .GetDateTime(IndiceReader)
                    IndiceReader += 1
                    ' Columns 45 to 48 are the stored matricola, the two serial numbers and the
                    ' UUID. Columns 49 to 51 are their detected counterparts.
                    Matricola_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    SerialNumber_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    SerialNumber2_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    UUID_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    MatricolaRilevata_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    SerialNumberRilevato_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    UUIDRilevato_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    ' Columns 52 to 57 alternate flag id and flag note for the three flag slots.
                    SIDFlag1Hardware_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    NoteFlag1Hardware_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    SIDFlag2Hardware_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    NoteFlag2Hardware_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    SIDFlag3Hardware_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    NoteFlag3Hardware_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    ' Columns 58 to 62 are IMEI, IMEI2, MSISDN, PIN and PUK, each read as a string
                    ' and trimmed.
                    IMEI_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    IMEI2_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    MSISDN_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    PIN_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    PUK_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    ' Column 63 is the note text and column 64 the expiry date. Like columns 65
                    ' and 67, the expiry date has no fallback for NULL.
                    Note_internal = .GetString(IndiceReader).Trim
                    IndiceReader += 1
                    DataScadenzaElemento_internal = .GetDateTime(IndiceReader)
                    IndiceReader += 1
                    DataModifica_internal = .GetDateTime(IndiceReader)
                    IndiceReader += 1
                    Try
                        ' Column 66 is the login that suser_sname resolved for the last modifying
                        ' operator.
                        LoginOperatoreModifica_internal = .GetString(IndiceReader).Trim
                    Catch ex As Exception
                        LoginOperatoreModifica_internal = "---\---"
                    End Try
                    IndiceReader += 1
                    DataCreazione_internal = .GetDateTime(IndiceReader)
                    IndiceReader += 1
                    Try
                        ' Column 68, the last one, is the creator's login. No column follows, so
                        ' IndiceReader is not advanced again.
                        LoginOperatoreCreazione_internal = .GetString(IndiceReader).Trim
                    Catch ex As Exception
                        LoginOperatoreCreazione_internal = "---\---"
                    End Try
                Else
                    ' A missing row gives the new-item defaults and disables every sub-panel, but
                    ' SIDHardware_internal keeps the requested id.
                    MsgBox(My.Resources.L_oggetto_selezionato_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    ' ResettaDatiControllo saves and restores the loading flag around its own text
                    ' change. The flag is True here, so it stays True and the placeholder
                    ' description is not reported.
                    Call ResettaDatiControllo()
                    ' CaricaDati still goes on to read the workstation cost centres and to fill
                    ' the disabled panels with the reset values. Of the panels, only the owner
                    ' chooser and the cost-centre panel get their enabled state set again, from
                    ' the inheritance flags that the reset made True. The checkboxes, the
                    ' description box and the counter stay enabled.
                    Call DisabilitaSottocontrolli()
                End If
            End With
        Else
            ' If opening the connection or running the query fails, the exception text is shown.
            ' The control then ends in the same reset, disabled state as for a missing row.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Call ResettaDatiControllo()
            Call DisabilitaSottocontrolli()
        End If
        Finally
            ' These also run when a getter without fallback throws. The reader and connection are
            ' closed and the flag is cleared before the exception leaves, so later user edits are
            ' still reported.
            If Reader IsNot Nothing Then Reader.Close()
            Connessione.Close()
            SwControlloInCaricamento_internal = False
        End Try

    End Sub

    ''' <summary>
    ''' Reads the cost centres of the workstation the item belongs to (SIDPostazione_internal). They
    ''' are kept apart from the item's own cost centres and used only when the item inherits cost
    ''' centres while also inheriting its owner from that workstation.
    ''' </summary>
    Private Sub CaricaDatiCentriCostoPostazione()

        Dim IndiceReader As Integer
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim Comando_string As String = ""

        SwControlloInCaricamento_internal = True
        ' A separate connection from the one used by CaricaDatiControllo; both are built the same
        ' way.
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        ' Only the three cost-centre columns of the workstation row are selected, read by position
        ' 0 to 2.
        Comando_string = "Select SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto"
        Comando_string &= " from Postazioni"
        ' Filtered by organisation as well, so a workstation of another organisation is treated as
        ' not found.
        Comando_string &= " where SIDOrganizzazione = @SIDOrganizzazione"
        Comando_string &= "   and SIDPostazione = @SIDPostazione"
        Comando = New SqlCommand(Comando_string, Connessione)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione_internal)
        Try
            Reader = Comando.ExecuteReader()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then
            With Reader
                ' If the workstation is not found, or the connection or query fails, all three
                ' workstation cost centres stay at GUID_NULLO. No message is shown on this path.
                If .HasRows = True Then
                    .Read()
                    IndiceReader = 0
                    ' These three fields are read only by the cost-centre checkbox handler, when
                    ' the owner is inherited.
                    SIDCentroCostoPostazione_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    SIDCentroSubCostoPostazione_internal = .GetGuid(IndiceReader)
                    IndiceReader += 1
                    SIDCentroSubSubCostoPostazione_internal = .GetGuid(IndiceReader)
                Else
                    ' A missing row resets the fields to GUID_NULLO, so a reload for another item
                    ' never keeps the previous workstation's values.
                    SIDCentroCostoPostazione_internal = GUID_NULLO
                    SIDCentroSubCostoPostazione_internal = GUID_NULLO
                    SIDCentroSubSubCostoPostazione_internal = GUID_NULLO
                End If
                ' The reader is closed before its connection. On the failure path only the
                ' connection is closed, because the reader may still be Nothing.
                .Close()
            End With
            Connessione.Close()
        Else
            Connessione.Close()
            SIDCentroCostoPostazione_internal = GUID_NULLO
            SIDCentroSubCostoPostazione_internal = GUID_NULLO
            SIDCentroSubSubCostoPostazione_internal = GUID_NULLO
        End If
        SwControlloInCaricamento_internal = False

    End Sub

    Private Sub ResettaDatiControllo()

        ' Defaults for a new item: lookup fields start at GUID_SISTEMA, while the owner
        ' workstation and both UUIDs start at GUID_NULLO. Automatic update, support and both
        ' inheritance flags start enabled.
        Dim SwInCaricamento As Boolean = SwControlloInCaricamento_internal
        AttivaAggiornamentoAutomatico_internal = True
        SwControlloInCaricamento_internal = True
        TextBoxDescrizioneHardware.Text = My.Resources.Nuovo_oggetto_hardware
        SwControlloInCaricamento_internal = SwInCaricamento
        NomeNetBIOS_internal = ""
        DominioWorkgroup_internal = ""
        ' Dates start at DATA_DUMMY, the same value CaricaDatiControllo uses when one of the
        ' wrapped dates is NULL.
        DataUltimoAggiornamentoAutomatico_internal = DATA_DUMMY
        SIDTipoHardware_internal = GUID_SISTEMA
        SIDProduttoreHardware_internal = GUID_SISTEMA
        SIDModelloHardware_internal = GUID_SISTEMA
        DescrizioneProduttoreRilevata_internal = ""
        DescrizioneModelloRilevata_internal = ""
        NomeSistemaOperativo_internal = ""
        VersioneSistemaOperativo_internal = ""
        ServicePackSistemaOperativo_internal = ""
        LinguaSistemaOperativo_internal = ""
        VersioneBIOS_internal = ""
        DataBIOS_internal = DATA_DUMMY
        PasswordBIOS_internal = ""
        ' Numeric technical values start at 0, as does the warranty duration in months.
        RAM_internal = 0
        NumeroCPU_internal = 0
        NumeroCore_internal = 0
        NumeroVCPU_internal = 0
        TipoCPU_internal = ""
        VelocitàCPU_internal = 0
        DataUltimaLogin_internal = DATA_DUMMY
        LoginUtente_internal = ""
        NomeUtente_internal = ""
        EreditaProprietarioDaPostazione_internal = True
        EreditaCentriCostoDaProprietario_internal = True
        ' The owner starts at GUID_NULLO. With inheritance on, the CheckedChanged handler can
        ' replace it with the item's workstation while the sub-panels are loaded.
        SIDPostazioneProprietario_internal = GUID_NULLO
        ' The item's own cost centres start at GUID_SISTEMA. CaricaDatiSottocontrolloCentriDiCosto
        ' loads these after any inherited values, so a new item's panel first shows GUID_SISTEMA
        ' even though cost centres are inherited. Inherited centres appear only when the inherit
        ' box is ticked again or the owner changes.
        SIDCentroCosto_internal = GUID_SISTEMA
        SIDCentroSubCosto_internal = GUID_SISTEMA
        SIDCentroSubSubCosto_internal = GUID_SISTEMA
        AttivaAssistenza_internal = True
        SIDTipoGruppoSupporto1_internal = GUID_SISTEMA
        SIDTipoGruppoSupporto2_internal = GUID_SISTEMA
        SIDGruppoSupporto_internal = GUID_SISTEMA
        SIDFornitoreSupporto_internal = GUID_SISTEMA
        SIDContratto_internal = GUID_SISTEMA
        SIDPriorità_internal = GUID_SISTEMA
        SIDCopertura_internal = GUID_SISTEMA
        SIDFornitoreAcquisto_internal = GUID_SISTEMA
        NumeroBolla_internal = ""
        DataBolla_internal = DATA_DUMMY
        DurataGaranziaMesi_internal = 0
        DataDecorrenzaGaranzia_internal = DATA_DUMMY
        Matricola_internal = ""
        SerialNumber_internal = ""
        SerialNumber2_internal = ""
        UUID_internal = GUID_NULLO
        MatricolaRilevata_internal = ""
        SerialNumberRilevato_internal = ""
        UUIDRilevato_internal = GUID_NULLO
        SIDFlag1Hardware_internal = GUID_SISTEMA
        NoteFlag1Hardware_internal = ""
        SIDFlag2Hardware_internal = GUID_SISTEMA
        NoteFlag2Hardware_internal = ""
        SIDFlag3Hardware_internal = GUID_SISTEMA
        NoteFlag3Hardware_internal = ""
        IMEI_internal = ""
        IMEI2_internal = ""
        MSISDN_internal = ""
        PIN_internal = ""
        PUK_internal = ""
        Note_internal = ""
        DataScadenzaElemento_internal = DATA_DUMMY
        DataModifica_internal = DATA_DUMMY
        ' Empty login strings here, where CaricaDatiControllo would put "---\---" for an
        ' unresolved login.
        LoginOperatoreModifica_internal = ""
        DataCreazione_internal = DATA_DUMMY
        LoginOperatoreCreazione_internal = ""

    End Sub

    ''' <summary>
    ''' Clears ControlloDaRenderizzare on every sub-panel. The tab handler then sets it again only
    ''' for the panels on the selected page.
    ''' </summary>
    Private Sub NascondiSottocontrolli()

        ' Called at initialisation and at the start of every tab change, so at most the panels of
        ' one page end up flagged.
        ControlloOggettoHardwareDatiRentador351.ControlloDaRenderizzare = False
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
    ''' Called only when the item could not be read or the database could not be reached.
    ''' </summary>
    Private Sub DisabilitaSottocontrolli()

        ' Only the twelve panels are disabled. The description box, the counter and both
        ' checkboxes stay enabled, and the checkbox handlers can later enable the owner chooser
        ' and the cost-centre panel again.
        ControlloOggettoHardwareDatiRentador351.ControlloAbilitato = False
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
    ''' All twelve sub-panels switch mode together; the counter handler calls this and
    ''' DisattivaControlliMultioggetto.
    ''' </summary>
    Private Sub AttivaControlliMultioggetto()

        ControlloOggettoHardwareDatiRentador351.ControlloMultioggetto = True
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

    Private Sub DisattivaControlliMultioggetto()

        ' Mirror of AttivaControlliMultioggetto. Both lists must name the same panels; a panel
        ' left out here would stay in multi-object mode after the counter returns to 1.
        ControlloOggettoHardwareDatiRentador351.ControlloMultioggetto = False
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
    ''' The owner chooser is loaded before the cost-centre panel on purpose. The cost-centre
    ''' inheritance handler, which can fire during that load, reads the owner chooser's cost
    ''' centres. Every sub-panel is filled here from the _internal fields, whichever tab is
    ''' currently shown.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolli()

        Call CaricaDatiSottocontrolloDatiRentador()
        Call CaricaDatiSottocontrolloControlloRemoto()
        Call CaricaDatiSottocontrolloTipoHardware()
        Call CaricaDatiSottocontrolloDatiTecnici()
        Call CaricaDatiSottocontrolloDatiEconomici()
        Call CaricaDatiSottocontrolloSceltaProprietario()
        Call CaricaDatiSottocontrolloCentriDiCosto()
        ' Apart from the owner chooser coming before the cost-centre panel, the order of these
        ' calls has no effect on the values. Each call receives only this control's fields, and
        ' only the two inheritance checkboxes link one panel to another.
        Call CaricaDatiSottocontrolloNote()
        Call CaricaDatiSottocontrolloSupportoInterno()
        Call CaricaDatiSottocontrolloSupportoEsterno()
        Call CaricaDatiSottocontrolloFlag()
        Call CaridaDatiSottocontrolloDocumenti()

    End Sub

    ''' <summary>
    ''' Besides the network fields, the general panel also receives the item's expiry date.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloDatiRentador()

        ' Arguments are positional and two of them are Strings, with the domain before the NetBIOS
        ' name. Exchanging the two fields would still compile and would silently swap them.
        ControlloOggettoHardwareDatiRentador351.CaricaDati(NomeServer_internal, _
                                                         NomeDatabase_internal, _
                                                         ConnectionTimeOut_internal, _
                                                         SIDOrganizzazione_internal, _
                                                         AttivaAggiornamentoAutomatico_internal, _
                                                         DominioWorkgroup_internal, _
                                                         NomeNetBIOS_internal, _
                                                         DataScadenzaElemento_internal)

    End Sub

    ''' <summary>
    ''' This panel is given only the item id and no values from this control, so for a new item it
    ''' receives GUID_NULLO.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloControlloRemoto()

        ControlloOggettoHardwareControlloRemoto350.CaricaDati(NomeServer_internal, _
                                                         NomeDatabase_internal, _
                                                         ConnectionTimeOut_internal, _
                                                         SIDOrganizzazione_internal, _
                                                         SIDHardware_internal)

    End Sub

    Private Sub CaricaDatiSottocontrolloTipoHardware()

        ' For a new item, the type, producer and model ids are GUID_SISTEMA and the detected texts
        ' are empty, all set by ResettaDatiControllo.
        ControlloOggettoHardwareTipoHardware350.CaricaDati(NomeServer_internal, _
                                                         NomeDatabase_internal, _
                                                         ConnectionTimeOut_internal, _
                                                         SIDOrganizzazione_internal, _
                                                         SIDHardware_internal, _
                                                         SIDTipoHardware_internal, _
                                                         SIDProduttoreHardware_internal, _
                                                         SIDModelloHardware_internal, _
                                                         DescrizioneProduttoreRilevata_internal, _
                                                         DescrizioneModelloRilevata_internal)

    End Sub

    Private Sub CaricaDatiSottocontrolloDatiTecnici()

        ' Twenty-one values follow the item id, most of them Strings, so their order must match
        ' the panel's parameters exactly. The save call uses a different order; there, PUK comes
        ' before PIN.
        ControlloOggettoHardwareDatiTecnici350.CaricaDati(NomeServer_internal, _
                                                         NomeDatabase_internal, _
                                                         ConnectionTimeOut_internal, _
                                                         SIDOrganizzazione_internal, _
                                                         SIDHardware_internal, _
                                                         VersioneBIOS_internal, _
                                                         DataBIOS_internal, _
                                                         PasswordBIOS_internal, _
                                                         RAM_internal, _
                                                         NumeroCPU_internal, _
                                                         NumeroCore_internal, _
                                                         NumeroVCPU_internal, _
                                                         TipoCPU_internal, _
                                                         VelocitàCPU_internal, _
                                                         NomeSistemaOperativo_internal, _
                                                         VersioneSistemaOperativo_internal, _
                                                         ServicePackSistemaOperativo_internal, _
                                                         LinguaSistemaOperativo_internal, _
                                                         IMEI_internal, _
                                                         IMEI2_internal, _
                                                         MSISDN_internal, _
                                                         PIN_internal, _
                                                         PUK_internal, _
                                                         DataUltimaLogin_internal, _
                                                         LoginUtente_internal, _
                                                         NomeUtente_internal)

    End Sub

    Private Sub CaricaDatiSottocontrolloDatiEconomici()

        ' The economic panel receives both the stored identifiers and the detected ones. The save
        ' and the uniqueness check later read only the stored ones back from it.
        ControlloOggettoHardwareDatiEconomici350.CaricaDati(NomeServer_internal, _
                                                         NomeDatabase_internal, _
                                                         ConnectionTimeOut_internal, _
                                                         SIDOrganizzazione_internal, _
                                                         SIDHardware_internal, _
                                                         NumeroBolla_internal, _
                                                         DataBolla_internal, _
                                                         SIDFornitoreAcquisto_internal, _
                                                         DurataGaranziaMesi_internal, _
                                                         DataDecorrenzaGaranzia_internal, _
                                                         Matricola_internal, _
                                                         SerialNumber_internal, _
                                                         SerialNumber2_internal, _
                                                         UUID_internal, _
                                                         MatricolaRilevata_internal, _
                                                         SerialNumberRilevato_internal, _
                                                         UUIDRilevato_internal)

    End Sub

    Private Sub CaricaDatiSottocontrolloSceltaProprietario()

        ' Setting Checked raises CheckedChanged only when the value actually changes. When it
        ' becomes True, that handler copies SIDPostazione_internal into
        ' SIDPostazioneProprietario_internal. The call just below then loads the item's own
        ' workstation as owner instead of the stored owner.
        CheckBoxEreditaProprietarioDaPostazione.Checked = EreditaProprietarioDaPostazione_internal
        ControlloGenericoSceltaPostazioneProprietario350.CaricaDati(NomeServer_internal, _
                                                              NomeDatabase_internal, _
                                                              ConnectionTimeOut_internal, _
                                                              SIDOrganizzazione_internal, _
                                                              My.Resources.Proprietario, _
                                                              SIDPostazioneProprietario_internal)
        ' The owner chooser is editable only when the owner is not inherited. After a reset both
        ' inherit flags are True, so the chooser and the cost-centre panel stay disabled even
        ' after DisabilitaSottocontrolli.
        ControlloGenericoSceltaPostazioneProprietario350.ControlloAbilitato = Not EreditaProprietarioDaPostazione_internal

    End Sub

    Private Sub CaricaDatiSottocontrolloCentriDiCosto()

        ' Setting Checked can run CheckedChanged, which loads inherited cost centres into the
        ' panel. The call just below always reloads the item's stored cost centres, so after
        ' loading the panel shows the stored values whatever the handler did.
        CheckBoxEreditaCentriCostoDaProprietario.Checked = EreditaCentriCostoDaProprietario_internal
        ControlloGenericoCentriDiCosto350.CaricaDati(NomeServer_internal, _
                                                         NomeDatabase_internal, _
                                                         ConnectionTimeOut_internal, _
                                                         SIDOrganizzazione_internal, _
                                                         SIDCentroCosto_internal, _
                                                         SIDCentroSubCosto_internal, _
                                                         SIDCentroSubSubCosto_internal)
        ControlloGenericoCentriDiCosto350.ControlloAbilitato = Not EreditaCentriCostoDaProprietario_internal

    End Sub

    ''' <summary>
    ''' The notes panel also gets the audit data. For a new item the dates are DATA_DUMMY and the
    ''' logins are empty strings.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloNote()

        ' The only panel loaded without server, database, timeout or organisation.
        ControlloGenericoNote350.CaricaDati(Note_internal, _
                                            DataModifica_internal, _
                                            LoginOperatoreModifica_internal, _
                                            DataCreazione_internal, _
                                            LoginOperatoreCreazione_internal)

    End Sub

    Private Sub CaricaDatiSottocontrolloSupportoInterno()

        ' A new item starts with AttivaAssistenza True and GUID_SISTEMA for the three group ids.
        ControlloGenericoSupportoInterno350.CaricaDati(NomeServer_internal, _
                                                         NomeDatabase_internal, _
                                                         ConnectionTimeOut_internal, _
                                                         SIDOrganizzazione_internal, _
                                                         AttivaAssistenza_internal, _
                                                         SIDTipoGruppoSupporto1_internal, _
                                                         SIDTipoGruppoSupporto2_internal, _
                                                         SIDGruppoSupporto_internal)

    End Sub

    Private Sub CaricaDatiSottocontrolloSupportoEsterno()

        ' The order here is supplier, contract, priority, coverage, the same order in which both
        ' save paths read them back.
        ControlloGenericoSupportoEsterno350.CaricaDati(NomeServer_internal, _
                                                         NomeDatabase_internal, _
                                                         ConnectionTimeOut_internal, _
                                                         SIDOrganizzazione_internal, _
                                                         SIDFornitoreSupporto_internal, _
                                                         SIDContratto_internal, _
                                                         SIDPriorità_internal, _
                                                         SIDCopertura_internal)

    End Sub

    Private Sub CaricaDatiSottocontrolloFlag()

        ' Each flag id is followed by its note, the order that both save paths use as well.
        ControlloOggettoHardwareFlag350.CaricaDati(NomeServer_internal, _
                                                         NomeDatabase_internal, _
                                                         ConnectionTimeOut_internal, _
                                                         SIDOrganizzazione_internal, _
                                                         SIDFlag1Hardware_internal, _
                                                         NoteFlag1Hardware_internal, _
                                                         SIDFlag2Hardware_internal, _
                                                         NoteFlag2Hardware_internal, _
                                                         SIDFlag3Hardware_internal, _
                                                         NoteFlag3Hardware_internal)

    End Sub

    ''' <summary>
    ''' Like the remote-control panel, the documents panel receives only the item id, which is
    ''' GUID_NULLO for a new item.
    ''' </summary>
    Private Sub CaridaDatiSottocontrolloDocumenti()

        ControlloOggettoHardwareDocumenti350.CaricaDati(NomeServer_internal, _
                                                         NomeDatabase_internal, _
                                                         ConnectionTimeOut_internal, _
                                                         SIDOrganizzazione_internal, _
                                                         SIDHardware_internal)

    End Sub

    ''' <summary>
    ''' Saves the item, or creates several items when the counter is above 1. Returns True on
    ''' success. Returns False when the uniqueness check fails or the save reports an error.
    ''' </summary>
    Public Function SPHardwareCreaOModifica() As Boolean

        Dim SwErrore As Boolean = False
        ' The custom values element is always sent empty from here.
        Dim CustomValues As XElement = New XElement("CustomValues")

        ' A count of 0 or 1 saves one item, new or existing, through the stored procedure. Larger
        ' counts go to the bulk-creation dialog instead.
        If NumericUpDownOggettiDaCreare.Value <= 1 Then
            ' The uniqueness check runs only on this single-item path. It uses the identifiers
            ' currently typed into the panels, passed together with the item's own id.
            If ModuliComuni_internal.OggettoHardwareUnico(NomeServer_internal, _
                                                          NomeDatabase_internal, _
                                                          ConnectionTimeOut_internal, _
                                                          VersioneDatabase_internal, _
                                                          SIDOrganizzazione_internal, _
                                                          SIDHardware_internal, _
                                                          ControlloOggettoHardwareDatiEconomici350.Matricola, _
                                                          ControlloOggettoHardwareDatiEconomici350.SerialNumber, _
                                                          ControlloOggettoHardwareDatiEconomici350.SerialNumber2, _
                                                          ControlloOggettoHardwareDatiEconomici350.UUID, _
                                                          ControlloOggettoHardwareDatiRentador351.NomeNetBIOS, _
                                                          ControlloOggettoHardwareDatiTecnici350.IMEI, _
                                                          ControlloOggettoHardwareDatiTecnici350.IMEI2, _
                                                          ControlloOggettoHardwareDatiTecnici350.MSISDN, _
                                                          ControlloOggettoHardwareDatiTecnici350.PUK) = False Then
                ' A clash stops the save before anything is written. The caller gets False and
                ' ValoriSalvati is not raised.
                Return False
            End If
            ' Every saved value is read from the sub-panels and checkboxes as they are now, not
            ' from the _internal fields loaded at start. The description is trimmed first. The
            ' arguments are positional, so their order must follow the procedure's parameter list.
            LogiXSP_internal.SPHardwareCreaOModifica_ASYNC(NomeServer_internal, _
                                                           NomeDatabase_internal, _
                                                           False, _
                                                           SIDOrganizzazione_internal, _
                                                           SIDArea_internal, _
                                                           SIDSito_internal, _
                                                           SIDBuilding_internal, _
                                                           SIDPiano_internal, _
                                                           SIDRoom_internal, _
                                                           SIDPostazione_internal, _
                                                           SIDHardware_internal, _
                                                           ControlloOggettoHardwareTipoHardware350.SIDTipoHardware, _
                                                           ControlloOggettoHardwareTipoHardware350.SIDProduttoreHardware, _
                                                           ControlloOggettoHardwareTipoHardware350.SIDModelloHardware, _
                                                           CheckBoxEreditaProprietarioDaPostazione.Checked, _
                                                           CheckBoxEreditaCentriCostoDaProprietario.Checked, _
                                                           ControlloGenericoSceltaPostazioneProprietario350.SIDPostazioneSelezionato, _
                                                           ControlloGenericoCentriDiCosto350.SIDCentroCostoSelezionato, _
                                                           ControlloGenericoCentriDiCosto350.SIDCentroSubCostoSelezionato, _
                                                           ControlloGenericoCentriDiCosto350.SIDCentroSubSubCostoSelezionato, _
                                                           ControlloGenericoSupportoEsterno350.SIDFornitore, _
                                                           ControlloGenericoSupportoEsterno350.SIDContratto, _
                                                           ControlloGenericoSupportoEsterno350.SIDPriorità, _
                                                           ControlloGenericoSupportoEsterno350.SIDCopertura, _
                                                           ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto1, _
                                                           ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto2, _
                                                           ControlloGenericoSupportoInterno350.SIDGruppoSupporto, _
                                                           ControlloOggettoHardwareDatiEconomici350.SIDFornitoreAcquisto, _
                                                           ControlloOggettoHardwareDatiEconomici350.NumeroBolla, _
                                                           ControlloOggettoHardwareDatiEconomici350.DataBolla, _
                                                           ControlloOggettoHardwareDatiEconomici350.DataDecorrenzaGaranzia, _
                                                           ControlloOggettoHardwareDatiEconomici350.DurataGaranziaMesi, _
                                                           TextBoxDescrizioneHardware.Text.Trim, _
                                                           ControlloGenericoSupportoInterno350.AttivaAssistenza, _
                                                           ControlloOggettoHardwareDatiRentador351.AttivaAggiornamentoAutomatico, _
                                                           ControlloOggettoHardwareDatiRentador351.NomeNetBIOS, _
                                                           ControlloOggettoHardwareDatiRentador351.DominioWorkgroup, _
                                                           ControlloOggettoHardwareDatiTecnici350.NomeSistemaOperativo, _
                                                           ControlloOggettoHardwareDatiTecnici350.VersioneSistemaOperativo, _
                                                           ControlloOggettoHardwareDatiTecnici350.ServicePackSistemaOperativo, _
                                                           ControlloOggettoHardwareDatiTecnici350.LinguaSistemaOperativo, _
                                                           ControlloOggettoHardwareDatiTecnici350.RAM, _
                                                           ControlloOggettoHardwareDatiTecnici350.TipoCPU, _
                                                           ControlloOggettoHardwareDatiTecnici350.NumeroCPU, _
                                                           ControlloOggettoHardwareDatiTecnici350.NumeroCore, _
                                                           ControlloOggettoHardwareDatiTecnici350.NumeroVCPU, _
                                                           ControlloOggettoHardwareDatiTecnici350.VelocitàCPU, _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           ControlloOggettoHardwareDatiEconomici350.SerialNumber, _
                                                           ControlloOggettoHardwareDatiEconomici350.SerialNumber2, _
                                                           ControlloOggettoHardwareDatiTecnici350.VersioneBios, _
                                                           ControlloOggettoHardwareDatiTecnici350.DataBIOS, _
                                                           ControlloOggettoHardwareDatiTecnici350.PasswordBIOS, _
                                                           ControlloOggettoHardwareDatiEconomici350.Matricola, _
                                                           ControlloGenericoNote350.Note, _
                                                           ControlloOggettoHardwareDatiEconomici350.UUID, _
                                                           ControlloOggettoHardwareFlag350.SIDFlag1HardwareSelezionato, _
                                                           ControlloOggettoHardwareFlag350.NoteFlag1Hardware, _
                                                           ControlloOggettoHardwareFlag350.SIDFlag2HardwareSelezionato, _
                                                           ControlloOggettoHardwareFlag350.NoteFlag2Hardware, _
                                                           ControlloOggettoHardwareFlag350.SIDFlag3HardwareSelezionato, _
                                                           ControlloOggettoHardwareFlag350.NoteFlag3Hardware, _
                                                           ControlloOggettoHardwareDatiTecnici350.IMEI, _
                                                           ControlloOggettoHardwareDatiTecnici350.IMEI2, _
                                                           ControlloOggettoHardwareDatiTecnici350.PUK, _
                                                           ControlloOggettoHardwareDatiTecnici350.PIN, _
                                                           ControlloOggettoHardwareDatiTecnici350.MSISDN, _
                                                           ControlloOggettoHardwareDatiRentador351.DataScadenzaElemento, _
                                                           CustomValues)
            ' After this line SwErrore holds True when the stored procedure reported no error, and
            ' that value is what the function returns. So True from SPHardwareCreaOModifica means
            ' the item was saved. ValoriSalvati is raised only on that outcome; otherwise the
            ' procedure's own error text is shown and no event is raised.
            SwErrore = Not LogiXSP_internal.ErroreProcedura
            If SwErrore = True Then
                ' Raised only on this single-item path; the bulk path returns the dialog's result
                ' and raises no event.
                RaiseEvent ValoriSalvati()
            Else
                ' The error text comes from the same helper call. After the message box closes,
                ' the function returns False.
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            ' A new dialog instance for each bulk save. It receives the counter value as the
            ' number of items and no item id. Its argument list is not the single-save list with
            ' items removed: after the CPU speed it goes straight to the BIOS fields, then the
            ' note, flags and expiry date, and it gets no CustomValues element.
            Dim FormCreaOggettoHardwareMultiploLog As FormCreaOggettoHardwareMultiploLog351 = New FormCreaOggettoHardwareMultiploLog351
            ' Bulk creation passes no NetBIOS name, matricola, serial numbers, UUID, IMEI, MSISDN,
            ' PIN or PUK, and no uniqueness check runs before it. The dialog's result is returned
            ' unchanged.
            SwErrore = FormCreaOggettoHardwareMultiploLog.ShowDialogConDati(NomeServer_internal, _
                                                                            NomeDatabase_internal, _
                                                                            ConnectionTimeOut_internal, _
                                                                            NumericUpDownOggettiDaCreare.Value, _
                                                                            SIDOrganizzazione_internal, _
                                                                            SIDArea_internal, _
                                                                            SIDSito_internal, _
                                                                            SIDBuilding_internal, _
                                                                            SIDPiano_internal, _
                                                                            SIDRoom_internal, _
                                                                            SIDPostazione_internal, _
                                                                            ControlloOggettoHardwareTipoHardware350.SIDTipoHardware, _
                                                                            ControlloOggettoHardwareTipoHardware350.SIDProduttoreHardware, _
                                                                            ControlloOggettoHardwareTipoHardware350.SIDModelloHardware, _
                                                                            CheckBoxEreditaProprietarioDaPostazione.Checked, _
                                                                            CheckBoxEreditaCentriCostoDaProprietario.Checked, _
                                                                            ControlloGenericoSceltaPostazioneProprietario350.SIDPostazioneSelezionato, _
                                                                            ControlloGenericoCentriDiCosto350.SIDCentroCostoSelezionato, _
                                                                            ControlloGenericoCentriDiCosto350.SIDCentroSubCostoSelezionato, _
                                                                            ControlloGenericoCentriDiCosto350.SIDCentroSubSubCostoSelezionato, _
                                                                            ControlloGenericoSupportoEsterno350.SIDFornitore, _
                                                                            ControlloGenericoSupportoEsterno350.SIDContratto, _
                                                                            ControlloGenericoSupportoEsterno350.SIDPriorità, _
                                                                            ControlloGenericoSupportoEsterno350.SIDCopertura, _
                                                                            ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto1, _
                                                                            ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto2, _
                                                                            ControlloGenericoSupportoInterno350.SIDGruppoSupporto, _
                                                                            ControlloOggettoHardwareDatiEconomici350.SIDFornitoreAcquisto, _
                                                                            ControlloOggettoHardwareDatiEconomici350.NumeroBolla, _
                                                                            ControlloOggettoHardwareDatiEconomici350.DataBolla, _
                                                                            ControlloOggettoHardwareDatiEconomici350.DataDecorrenzaGaranzia, _
                                                                            ControlloOggettoHardwareDatiEconomici350.DurataGaranziaMesi, _
                                                                            TextBoxDescrizioneHardware.Text.Trim, _
                                                                            ControlloGenericoSupportoInterno350.AttivaAssistenza, _
                                                                            ControlloOggettoHardwareDatiRentador351.AttivaAggiornamentoAutomatico, _
                                                                            ControlloOggettoHardwareDatiRentador351.DominioWorkgroup, _
                                                                            ControlloOggettoHardwareDatiTecnici350.NomeSistemaOperativo, _
                                                                            ControlloOggettoHardwareDatiTecnici350.VersioneSistemaOperativo, _
                                                                            ControlloOggettoHardwareDatiTecnici350.ServicePackSistemaOperativo, _
                                                                            ControlloOggettoHardwareDatiTecnici350.LinguaSistemaOperativo, _
                                                                            ControlloOggettoHardwareDatiTecnici350.RAM, _
                                                                            ControlloOggettoHardwareDatiTecnici350.TipoCPU, _
                                                                            ControlloOggettoHardwareDatiTecnici350.NumeroCPU, _
                                                                            ControlloOggettoHardwareDatiTecnici350.NumeroCore, _
                                                                            ControlloOggettoHardwareDatiTecnici350.NumeroVCPU, _
                                                                            ControlloOggettoHardwareDatiTecnici350.VelocitàCPU, _
                                                                            ControlloOggettoHardwareDatiTecnici350.VersioneBios, _
                                                                            ControlloOggettoHardwareDatiTecnici350.DataBIOS, _
                                                                            ControlloOggettoHardwareDatiTecnici350.PasswordBIOS, _
                                                                            ControlloGenericoNote350.Note, _
                                                                            ControlloOggettoHardwareFlag350.SIDFlag1HardwareSelezionato, _
                                                                            ControlloOggettoHardwareFlag350.NoteFlag1Hardware, _
                                                                            ControlloOggettoHardwareFlag350.SIDFlag2HardwareSelezionato, _
                                                                            ControlloOggettoHardwareFlag350.NoteFlag2Hardware, _
                                                                            ControlloOggettoHardwareFlag350.SIDFlag3HardwareSelezionato, _
                                                                            ControlloOggettoHardwareFlag350.NoteFlag3Hardware, _
                                                                            ControlloOggettoHardwareDatiRentador351.DataScadenzaElemento)
        End If
        ' On the single path this is the negated procedure error flag. On the bulk path it is
        ' whatever the dialog returned, and this method shows no message.
        Return SwErrore

    End Function

    ''' <summary>
    ''' Opens the change-history dialog for the current item id, using the stored server, database
    ''' and timeout.
    ''' </summary>
    Public Sub MostraElencoModifiche()

        Dim FormLogModifiche As FormLogModifiche = New FormLogModifiche

        ' History is requested for SIDHardware_internal, which is GUID_NULLO for an item not yet
        ' saved.
        FormLogModifiche.ShowDialogConDatiModificheHardware(NomeServer_internal, _
                                                                  NomeDatabase_internal, _
                                                                  ConnectionTimeOut_internal, _
                                                                  SIDOrganizzazione_internal, _
                                                                  SIDHardware_internal)

    End Sub

    Public Sub StampaSchedaOggettoHardware()

        Dim FormSceltaModuloStampa As New FormSceltaModuloStampa350
        Dim SIDGruppoModuliStampa As Guid = GUID_NULLO
        Dim SIDModuloStampa As Guid = GUID_NULLO
        Dim NomeModuloStampa As String = ""

        ' The organisation id is used as the group of print modules offered. The preview opens
        ' only when the chooser returns True, and it is given the item id rather than the panels'
        ' unsaved values.
        SIDGruppoModuliStampa = SIDOrganizzazione_internal
        SIDModuloStampa = GUID_NULLO
        If FormSceltaModuloStampa.ShowDialogConDati(NomeServer_internal, _
                                                    NomeDatabase_internal, _
                                                    ConnectionTimeOut_internal, _
                                                    SIDGruppoModuliStampa, _
                                                    SIDModuloStampa, _
                                                    NomeModuloStampa, _
                                                    TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE) = True Then
            ' The preview receives a fixed version of 3.5.0, independent of
            ' VersioneDatabase_internal. It prints from the item id, so an item not yet saved is
            ' printed with GUID_NULLO.
            Dim FormAnteprimaDiStampa As FormAnteprimaDiStampa = New FormAnteprimaDiStampa
            FormAnteprimaDiStampa.ShowDialogConDatiPerModuloHardware(NomeServer_internal, _
                                                        NomeDatabase_internal, _
                                                        ConnectionTimeOut_internal, _
                                                        New Version(3, 5, 0), _
                                                        SIDGruppoModuliStampa, _
                                                        SIDModuloStampa, _
                                                        NomeModuloStampa, _
                                                        SIDOrganizzazione_internal, _
                                                        SIDHardware_internal)
        End If

    End Sub

    ''' <summary>
    ''' Value is a Decimal narrowed to Short. A registry maximum above 32767 would make this getter
    ''' throw OverflowException once such a count is chosen.
    ''' </summary>
    Public ReadOnly Property NumeroOggettiDaCreare() As Short
        Get
            ' Example: a counter showing 5 returns 5. The counter's range comes from the registry
            ' bounds set in CaricaDati.
            NumeroOggettiDaCreare = NumericUpDownOggettiDaCreare.Value
        End Get
    End Property

    ''' <summary>
    ''' The location properties return the ids received by the last CaricaDati call; nothing in this
    ''' control changes them.
    ''' </summary>
    Public ReadOnly Property SIDOrganizzazione() As Guid
        Get
            SIDOrganizzazione = SIDOrganizzazione_internal
        End Get
    End Property

    Public ReadOnly Property SIDArea() As Guid
        Get
            SIDArea = SIDArea_internal
        End Get
    End Property

    Public ReadOnly Property SIDSito() As Guid
        Get
            SIDSito = SIDSito_internal
        End Get
    End Property

    Public ReadOnly Property SIDBuilding() As Guid
        Get
            SIDBuilding = SIDBuilding_internal
        End Get
    End Property

    Public ReadOnly Property SIDPiano() As Guid
        Get
            SIDPiano = SIDPiano_internal
        End Get
    End Property

    Public ReadOnly Property SIDRoom() As Guid
        Get
            SIDRoom = SIDRoom_internal
        End Get
    End Property

    Public ReadOnly Property SIDPostazione() As Guid
        Get
            SIDPostazione = SIDPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' From here on the properties read the sub-panels' current values, not the _internal fields
    ''' loaded from the database, so they include unsaved edits.
    ''' </summary>
    Public ReadOnly Property SIDTipoHardware() As Guid
        Get
            SIDTipoHardware = ControlloOggettoHardwareTipoHardware350.SIDTipoHardware
        End Get
    End Property

    Public ReadOnly Property SIDProduttoreHardware() As Guid
        Get
            SIDProduttoreHardware = ControlloOggettoHardwareTipoHardware350.SIDProduttoreHardware
        End Get
    End Property

    Public ReadOnly Property SIDModelloHardware() As Guid
        Get
            SIDModelloHardware = ControlloOggettoHardwareTipoHardware350.SIDModelloHardware
        End Get
    End Property

    ''' <summary>
    ''' After loading, the box and EreditaProprietarioDaPostazione_internal always agree, because
    ''' CheckedChanged copies the box into the field on every change.
    ''' </summary>
    Public ReadOnly Property EreditaProprietarioDaPostazione() As Boolean
        Get
            EreditaProprietarioDaPostazione = CheckBoxEreditaProprietarioDaPostazione.Checked
        End Get
    End Property

    Public ReadOnly Property EreditaCentriCostoDaProprietario() As Boolean
        Get
            EreditaCentriCostoDaProprietario = CheckBoxEreditaCentriCostoDaProprietario.Checked
        End Get
    End Property

    Public ReadOnly Property AttivaAggiornamentoAutomatico() As Boolean
        Get
            ' The general-panel properties return its current values. The NetBIOS name is also
            ' what the uniqueness check and the extended description use.
            AttivaAggiornamentoAutomatico = ControlloOggettoHardwareDatiRentador351.AttivaAggiornamentoAutomatico
        End Get
    End Property

    Public ReadOnly Property DominioWorkgroup() As String
        Get
            DominioWorkgroup = ControlloOggettoHardwareDatiRentador351.DominioWorkgroup
        End Get
    End Property

    Public ReadOnly Property NomeNetBIOS() As String
        Get
            NomeNetBIOS = ControlloOggettoHardwareDatiRentador351.NomeNetBIOS
        End Get
    End Property

    ''' <summary>
    ''' This returns the text untrimmed, while both save paths trim it.
    ''' </summary>
    Public ReadOnly Property DescrizioneHardware() As String
        Get
            DescrizioneHardware = TextBoxDescrizioneHardware.Text
        End Get
    End Property

    ''' <summary>
    ''' Worked example: type "Notebook", producer "MakerA", model "M1", domain "CORP", NetBIOS
    ''' "PC01" and description "Front desk" give Notebook MakerA M1 "Front desk" (CORP\PC01). With
    ''' no description the result is Notebook MakerA M1 (CORP\PC01). In design mode the result is
    ''' always an empty string.
    ''' </summary>
    Public ReadOnly Property DescrizioneOggettoHardwareEstesa() As String
        Get
            Dim DescrizioneExtHardware As String = ""
            Dim DescrizioneTipoHardware As String = ""
            Dim DescrizioneHardwareTesto As String = ""
            Dim DescrizioneNetBIOS As String = ""

            If Me.DesignMode = False Then
                ' When the type panel has no type description, the text is read from the database
                ' for SIDHardware_internal. It then reflects the saved type only and adds no
                ' producer or model.
                If ControlloOggettoHardwareTipoHardware350.DescrizioneTipoHardware.Trim = "" Then
                    DescrizioneTipoHardware = LogiXSP_internal.LeggiDescrizioneTipoHardware(NomeServer_internal, _
                                                                                        NomeDatabase_internal, _
                                                                                        SIDOrganizzazione_internal, _
                                                                                        SIDHardware_internal)
                Else
                    ' Parts are joined with single spaces even when blank. A blank producer gives
                    ' "Notebook  M1" with two spaces, and a blank model leaves a trailing space
                    ' before the final join.
                    DescrizioneTipoHardware = ControlloOggettoHardwareTipoHardware350.DescrizioneTipoHardware & " " & _
                                                ControlloOggettoHardwareTipoHardware350.DescrizioneProduttore & " " & _
                                                ControlloOggettoHardwareTipoHardware350.DescrizioneModello
                End If
                ' NomeNetBIOS, DominioWorkgroup and DescrizioneHardware here are this class's
                ' properties, so unsaved panel and text-box values are used, trimmed at each use.
                If NomeNetBIOS.Trim <> "" Then
                    If DominioWorkgroup.Trim <> "" Then
                        ' Domain and name are joined as DOMAIN\NAME. A blank domain leaves the
                        ' bare NetBIOS name, and a blank NetBIOS name drops this part entirely,
                        ' even when a domain is set.
                        DescrizioneNetBIOS = DominioWorkgroup.Trim & "\" & NomeNetBIOS.Trim
                    Else
                        ' Example: NetBIOS "PC01" with a blank domain gives "PC01", so with the
                        ' description "Front desk" the result ends "Front desk" (PC01).
                        DescrizioneNetBIOS = NomeNetBIOS.Trim
                    End If
                End If
                If DescrizioneHardware.Trim <> "" Then
                    ' Chr(34) is the double-quote character, so the description appears in quotes.
                    DescrizioneHardwareTesto = Chr(34) & DescrizioneHardware.Trim & Chr(34)
                End If
                If DescrizioneNetBIOS <> "" Then
                    If DescrizioneHardware.Trim <> "" Then
                        DescrizioneHardwareTesto = DescrizioneHardwareTesto & " (" & DescrizioneNetBIOS & ")"
                    Else
                        ' Without a quoted description no space is put before the parenthesis, so
                        ' this part starts with "(".
                        DescrizioneHardwareTesto = DescrizioneHardwareTesto & "(" & DescrizioneNetBIOS & ")"
                    End If
                End If
                ' The joining space is always added. With neither description nor NetBIOS name the
                ' result ends in a trailing space, e.g. "Notebook MakerA M1 ".
                DescrizioneExtHardware = DescrizioneTipoHardware & " " & DescrizioneHardwareTesto
            End If

            ' Returned as built, with no trimming. A blank type text therefore leaves a leading
            ' space as well.
            Return DescrizioneExtHardware

        End Get
    End Property

    ''' <summary>
    ''' The owner and cost-centre properties read the panels, so they return whatever the
    ''' inheritance handlers or the user last put there.
    ''' </summary>
    Public ReadOnly Property SIDPostazioneProprietario() As Guid
        Get
            SIDPostazioneProprietario = ControlloGenericoSceltaPostazioneProprietario350.SIDPostazioneSelezionato
        End Get
    End Property

    Public ReadOnly Property SIDCentroCosto() As Guid
        Get
            SIDCentroCosto = ControlloGenericoCentriDiCosto350.SIDCentroCostoSelezionato
        End Get
    End Property

    Public ReadOnly Property SIDCentroSubCosto() As Guid
        Get
            SIDCentroSubCosto = ControlloGenericoCentriDiCosto350.SIDCentroSubCostoSelezionato
        End Get
    End Property

    Public ReadOnly Property SIDCentroSubSubCosto() As Guid
        Get
            SIDCentroSubSubCosto = ControlloGenericoCentriDiCosto350.SIDCentroSubSubCostoSelezionato
        End Get
    End Property

    ''' <summary>
    ''' The support properties return the support panels' current selections, the same values that
    ''' both save paths send.
    ''' </summary>
    Public ReadOnly Property SIDFornitoreSupporto() As Guid
        Get
            SIDFornitoreSupporto = ControlloGenericoSupportoEsterno350.SIDFornitore
        End Get
    End Property

    Public ReadOnly Property SIDContratto() As Guid
        Get
            SIDContratto = ControlloGenericoSupportoEsterno350.SIDContratto
        End Get
    End Property

    Public ReadOnly Property SIDPriorità() As Guid
        Get
            SIDPriorità = ControlloGenericoSupportoEsterno350.SIDPriorità
        End Get
    End Property

    Public ReadOnly Property SIDCopertura() As Guid
        Get
            SIDCopertura = ControlloGenericoSupportoEsterno350.SIDCopertura
        End Get
    End Property

    Public ReadOnly Property AttivaAssistenza() As Boolean
        Get
            AttivaAssistenza = ControlloGenericoSupportoInterno350.AttivaAssistenza
        End Get
    End Property

    Public ReadOnly Property SIDTipoGruppoSupporto1() As Guid
        Get
            SIDTipoGruppoSupporto1 = ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto1
        End Get
    End Property

    Public ReadOnly Property SIDTipoGruppoSupporto2() As Guid
        Get
            SIDTipoGruppoSupporto2 = ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto2
        End Get
    End Property

    Public ReadOnly Property SIDGruppoSupporto() As Guid
        Get
            SIDGruppoSupporto = ControlloGenericoSupportoInterno350.SIDGruppoSupporto
        End Get
    End Property

    Public ReadOnly Property VersioneBIOS() As String
        Get
            VersioneBIOS = ControlloOggettoHardwareDatiTecnici350.VersioneBios
        End Get
    End Property

    Public ReadOnly Property DataBIOS() As Date
        Get
            DataBIOS = ControlloOggettoHardwareDatiTecnici350.DataBIOS
        End Get
    End Property

    Public ReadOnly Property PasswordBIOS() As String
        Get
            PasswordBIOS = ControlloOggettoHardwareDatiTecnici350.PasswordBIOS
        End Get
    End Property

    Public ReadOnly Property RAM() As Long
        Get
            RAM = ControlloOggettoHardwareDatiTecnici350.RAM
        End Get
    End Property

    Public ReadOnly Property NumeroCPU() As Short
        Get
            NumeroCPU = ControlloOggettoHardwareDatiTecnici350.NumeroCPU
        End Get
    End Property

    Public ReadOnly Property NumeroCore() As Short
        Get
            NumeroCore = ControlloOggettoHardwareDatiTecnici350.NumeroCore
        End Get
    End Property

    Public ReadOnly Property NumeroVCPU() As Short
        Get
            NumeroVCPU = ControlloOggettoHardwareDatiTecnici350.NumeroVCPU
        End Get
    End Property

    Public ReadOnly Property TipoCPU() As String
        Get
            TipoCPU = ControlloOggettoHardwareDatiTecnici350.TipoCPU
        End Get
    End Property

    Public ReadOnly Property VelocitàCPU() As Short
        Get
            VelocitàCPU = ControlloOggettoHardwareDatiTecnici350.VelocitàCPU
        End Get
    End Property

    Public ReadOnly Property NomeSistemaOperativo() As String
        Get
            NomeSistemaOperativo = ControlloOggettoHardwareDatiTecnici350.NomeSistemaOperativo
        End Get
    End Property

    Public ReadOnly Property VersioneSistemaOperativo() As String
        Get
            VersioneSistemaOperativo = ControlloOggettoHardwareDatiTecnici350.VersioneSistemaOperativo
        End Get
    End Property

    Public ReadOnly Property ServicePackSistemaOperativo() As String
        Get
            ServicePackSistemaOperativo = ControlloOggettoHardwareDatiTecnici350.ServicePackSistemaOperativo
        End Get
    End Property

    Public ReadOnly Property LinguaSistemaOperativo() As String
        Get
            LinguaSistemaOperativo = ControlloOggettoHardwareDatiTecnici350.LinguaSistemaOperativo
        End Get
    End Property

    ''' <summary>
    ''' Of these mobile values, IMEI, IMEI2, MSISDN and PUK go to the uniqueness check before a
    ''' single save, while PIN is only saved.
    ''' </summary>
    Public ReadOnly Property IMEI() As String
        Get
            IMEI = ControlloOggettoHardwareDatiTecnici350.IMEI
        End Get
    End Property

    Public ReadOnly Property IMEI2() As String
        Get
            IMEI2 = ControlloOggettoHardwareDatiTecnici350.IMEI2
        End Get
    End Property

    Public ReadOnly Property MSISDN() As String
        Get
            MSISDN = ControlloOggettoHardwareDatiTecnici350.MSISDN
        End Get
    End Property

    Public ReadOnly Property PIN() As String
        Get
            PIN = ControlloOggettoHardwareDatiTecnici350.PIN
        End Get
    End Property

    Public ReadOnly Property PUK() As String
        Get
            PUK = ControlloOggettoHardwareDatiTecnici350.PUK
        End Get
    End Property

    ''' <summary>
    ''' The purchase properties read the economic panel; all five purchase values go to both save
    ''' paths.
    ''' </summary>
    Public ReadOnly Property NumeroBolla() As String
        Get
            NumeroBolla = ControlloOggettoHardwareDatiEconomici350.NumeroBolla
        End Get
    End Property

    Public ReadOnly Property DataBolla() As Date
        Get
            DataBolla = ControlloOggettoHardwareDatiEconomici350.DataBolla
        End Get
    End Property

    Public ReadOnly Property SIDFornitoreAcquisto() As Guid
        Get
            SIDFornitoreAcquisto = ControlloOggettoHardwareDatiEconomici350.SIDFornitoreAcquisto
        End Get
    End Property

    Public ReadOnly Property DurataGaranziaMesi() As Byte
        Get
            DurataGaranziaMesi = ControlloOggettoHardwareDatiEconomici350.DurataGaranziaMesi
        End Get
    End Property

    Public ReadOnly Property DataDecorrenzaGaranzia() As Date
        Get
            DataDecorrenzaGaranzia = ControlloOggettoHardwareDatiEconomici350.DataDecorrenzaGaranzia
        End Get
    End Property

    ''' <summary>
    ''' Matricola, both serial numbers and UUID all feed the uniqueness check before a single save.
    ''' </summary>
    Public ReadOnly Property Matricola() As String
        Get
            Matricola = ControlloOggettoHardwareDatiEconomici350.Matricola
        End Get
    End Property

    Public ReadOnly Property SerialNumber() As String
        Get
            SerialNumber = ControlloOggettoHardwareDatiEconomici350.SerialNumber
        End Get
    End Property

    Public ReadOnly Property SerialNumber2() As String
        Get
            SerialNumber2 = ControlloOggettoHardwareDatiEconomici350.SerialNumber2
        End Get
    End Property

    Public ReadOnly Property UUID() As Guid
        Get
            UUID = ControlloOggettoHardwareDatiEconomici350.UUID
        End Get
    End Property

    Public ReadOnly Property Note() As String
        Get
            Note = ControlloGenericoNote350.Note
        End Get
    End Property

    ''' <summary>
    ''' Flag ids come from the flag panel's selected values, and each note comes from its matching
    ''' note property.
    ''' </summary>
    Public ReadOnly Property SIDFlag1Hardware() As Guid
        Get
            SIDFlag1Hardware = ControlloOggettoHardwareFlag350.SIDFlag1HardwareSelezionato
        End Get
    End Property

    Public ReadOnly Property NoteFlag1Hardware() As String
        Get
            NoteFlag1Hardware = ControlloOggettoHardwareFlag350.NoteFlag1Hardware
        End Get
    End Property

    Public ReadOnly Property SIDFlag2Hardware() As Guid
        Get
            SIDFlag2Hardware = ControlloOggettoHardwareFlag350.SIDFlag2HardwareSelezionato
        End Get
    End Property

    Public ReadOnly Property NoteFlag2Hardware() As String
        Get
            NoteFlag2Hardware = ControlloOggettoHardwareFlag350.NoteFlag2Hardware
        End Get
    End Property

    Public ReadOnly Property SIDFlag3Hardware() As Guid
        Get
            SIDFlag3Hardware = ControlloOggettoHardwareFlag350.SIDFlag3HardwareSelezionato
        End Get
    End Property

    Public ReadOnly Property NoteFlag3Hardware() As String
        Get
            NoteFlag3Hardware = ControlloOggettoHardwareFlag350.NoteFlag3Hardware
        End Get
    End Property

    ''' <summary>
    ''' All panels are unflagged first, then only the panels on the selected page are flagged again.
    ''' The match uses the TabPage Name in upper case; for example "TabPageGenerale" becomes
    ''' "TABPAGEGENERALE". Renaming a page in the designer therefore needs the matching constant
    ''' changed too.
    ''' </summary>
    Private Sub TabControlPostazione_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControlOggettoHardware.Selected

        Call NascondiSottocontrolli()
        ' The wait cursor covers the panel switch and is reset to default afterwards.
        Me.Cursor = Cursors.WaitCursor
        ' Name, not Text, is compared, so the localised captions set by GlobalizzaControlli never
        ' affect the match.
        Select Case e.TabPage.Name.ToUpper
            Case TAB_PAGE_GENERALE
                ControlloOggettoHardwareDatiRentador351.ControlloDaRenderizzare = True
            Case TAB_PAGE_CONTROLLO_REMOTO
                ControlloOggettoHardwareControlloRemoto350.ControlloDaRenderizzare = True
            Case TAB_PAGE_MODELLO
                ControlloOggettoHardwareTipoHardware350.ControlloDaRenderizzare = True
            Case TAB_PAGE_DATI_TECNICI
                ControlloOggettoHardwareDatiTecnici350.ControlloDaRenderizzare = True
            Case TAB_PAGE_DATI_ECONOMICI
                ControlloOggettoHardwareDatiEconomici350.ControlloDaRenderizzare = True
            ' The cost-centre page is the only one that flags two panels: the owner chooser and
            ' the cost-centre panel.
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
        ' Reset after the Select, so every page, including one with no matching Case, ends with
        ' the default cursor.
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Text set while loading is not reported; only edits made afterwards raise ValoriModificati.
    ''' </summary>
    Private Sub TextBoxDescrizioneHardware_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneHardware.TextChanged

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' A count above 1 switches every sub-panel into multi-object mode; 1 or less switches it off.
    ''' This also runs when CaricaDati assigns the counter, so the sub-panels' mode always follows
    ''' the counter. The change is reported only outside loading.
    ''' </summary>
    Private Sub NumericUpDownOggettiDaCreare_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDownOggettiDaCreare.ValueChanged

        ' Example: raising the counter from 1 to 2 switches every panel into multi-object mode,
        ' lowering it back to 1 switches them off, and 0 behaves like 1. Every change runs the
        ' full list again, even when the mode stays the same, as in going from 2 to 3.
        If NumericUpDownOggettiDaCreare.Value > 1 Then
            Call AttivaControlliMultioggetto()
        Else
            Call DisattivaControlliMultioggetto()
        End If
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    Private Sub ControlloOggettoHardwareDatiRentador351_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloOggettoHardwareDatiRentador351.Load

    End Sub

    ''' <summary>
    ''' Changes in a sub-panel are passed on as this control's ValoriModificati, except while this
    ''' control is loading data. The handlers below follow the same rule.
    ''' </summary>
    Private Sub ControlloOggettoHardwareDatiRentador351_ValoriModificati() Handles ControlloOggettoHardwareDatiRentador351.ValoriModificati

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    Private Sub ControlloOggettoHardwareTipoHardware350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloOggettoHardwareTipoHardware350.Load

    End Sub

    Private Sub ControlloOggettoHardwareTipoHardware350_ValoriModificati() Handles ControlloOggettoHardwareTipoHardware350.ValoriModificati

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    Private Sub ControlloOggettoHardwareDatiTecnici350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloOggettoHardwareDatiTecnici350.Load

    End Sub

    Private Sub ControlloOggettoHardwareDatiTecnici350_ValoriModificati() Handles ControlloOggettoHardwareDatiTecnici350.ValoriModificati

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    Private Sub ControlloOggettoHardwareDatiEconomici350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloOggettoHardwareDatiEconomici350.Load

    End Sub

    Private Sub ControlloOggettoHardwareDatiEconomici350_ValoriModificati() Handles ControlloOggettoHardwareDatiEconomici350.ValoriModificati

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Ticking the box forces the owner back to the item's workstation. If cost centres are also
    ''' inherited, it then copies that workstation's cost centres into the cost-centre panel.
    ''' Unticking only enables the chooser and leaves the owner it shows.
    ''' </summary>
    Private Sub CheckBoxEreditaProprietarioDaPostazione_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxEreditaProprietarioDaPostazione.CheckedChanged

        ' The field is updated first because the cost-centre handler chooses its source from this
        ' field, not from the box. This handler itself raises no ValoriModificati.
        EreditaProprietarioDaPostazione_internal = CheckBoxEreditaProprietarioDaPostazione.Checked
        ControlloGenericoSceltaPostazioneProprietario350.ControlloAbilitato = Not EreditaProprietarioDaPostazione_internal
        If EreditaProprietarioDaPostazione_internal = True Then
            ' Kept in step, so that the field matches the workstation the chooser is about to
            ' show.
            SIDPostazioneProprietario_internal = SIDPostazione_internal
            ControlloGenericoSceltaPostazioneProprietario350.CaricaDati(NomeServer_internal, _
                                                                  NomeDatabase_internal, _
                                                                  ConnectionTimeOut_internal, _
                                                                  SIDOrganizzazione_internal, _
                                                                  My.Resources.Proprietario, _
                                                                  SIDPostazione_internal)
            ' The cost centres are read from the owner chooser after the reload above, so they
            ' belong to the workstation that has just become the owner.
            If CheckBoxEreditaCentriCostoDaProprietario.Checked = True Then
                ' Here the inherited cost centres come from the chooser. In the same
                ' inherited-owner case, the cost-centre handler uses the fields read by
                ' CaricaDatiCentriCostoPostazione instead; both sources are tied to
                ' SIDPostazione_internal.
                ControlloGenericoCentriDiCosto350.CaricaDati(NomeServer_internal, _
                                                 NomeDatabase_internal, _
                                                 ConnectionTimeOut_internal, _
                                                 SIDOrganizzazione_internal, _
                                                 ControlloGenericoSceltaPostazioneProprietario350.SIDCentroCosto, _
                                                 ControlloGenericoSceltaPostazioneProprietario350.SIDCentroSubCosto, _
                                                 ControlloGenericoSceltaPostazioneProprietario350.SIDCentroSubSubCosto)
            End If
        End If

    End Sub

    Private Sub ControlloGenericoSceltaPostazioneProprietario350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloGenericoSceltaPostazioneProprietario350.Load

    End Sub

    ''' <summary>
    ''' When the user picks another owner workstation while cost centres are inherited, the owner's
    ''' cost centres replace the panel's values before the change is reported.
    ''' </summary>
    Private Sub ControlloGenericoSceltaPostazione350_ValoriModificati() Handles ControlloGenericoSceltaPostazioneProprietario350.ValoriModificati

        If SwControlloInCaricamento_internal = False Then
            ' The box is read directly; after loading it equals
            ' EreditaCentriCostoDaProprietario_internal.
            If CheckBoxEreditaCentriCostoDaProprietario.Checked = True Then
                ControlloGenericoCentriDiCosto350.CaricaDati(NomeServer_internal, _
                                                 NomeDatabase_internal, _
                                                 ConnectionTimeOut_internal, _
                                                 SIDOrganizzazione_internal, _
                                                 ControlloGenericoSceltaPostazioneProprietario350.SIDCentroCosto, _
                                                 ControlloGenericoSceltaPostazioneProprietario350.SIDCentroSubCosto, _
                                                 ControlloGenericoSceltaPostazioneProprietario350.SIDCentroSubSubCosto)
            End If
            ' Reported whether or not the cost centres were reloaded, but only outside loading.
            RaiseEvent ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Ticking the box chooses where the cost centres come from. If the owner is inherited as well,
    ''' they come from the workstation cost centres read by CaricaDatiCentriCostoPostazione;
    ''' otherwise they come from the owner chooser. Unticking keeps the current values and only
    ''' makes the panel editable.
    ''' </summary>
    Private Sub CheckBoxEreditaCentriCostoDaProprietario_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxEreditaCentriCostoDaProprietario.CheckedChanged

        ' Copied first so that the field and the box agree; like the owner handler, this one
        ' raises no ValoriModificati.
        EreditaCentriCostoDaProprietario_internal = CheckBoxEreditaCentriCostoDaProprietario.Checked
        ControlloGenericoCentriDiCosto350.ControlloAbilitato = Not EreditaCentriCostoDaProprietario_internal
        If EreditaCentriCostoDaProprietario_internal = True Then
            ' Example: with both boxes ticked for an item at workstation W, the panel gets W's
            ' three cost centres as read by CaricaDatiCentriCostoPostazione. If W's row was not
            ' found or the query failed, the panel is loaded with three GUID_NULLO values.
            If EreditaProprietarioDaPostazione_internal = True Then
                ControlloGenericoCentriDiCosto350.CaricaDati(NomeServer_internal, _
                                                 NomeDatabase_internal, _
                                                 ConnectionTimeOut_internal, _
                                                 SIDOrganizzazione_internal, _
                                                 SIDCentroCostoPostazione_internal, _
                                                 SIDCentroSubCostoPostazione_internal, _
                                                 SIDCentroSubSubCostoPostazione_internal)
            Else
                ' When the owner is chosen freely, the cost centres follow the chooser's current
                ' workstation.
                ControlloGenericoCentriDiCosto350.CaricaDati(NomeServer_internal, _
                                                 NomeDatabase_internal, _
                                                 ConnectionTimeOut_internal, _
                                                 SIDOrganizzazione_internal, _
                                                 ControlloGenericoSceltaPostazioneProprietario350.SIDCentroCosto, _
                                                 ControlloGenericoSceltaPostazioneProprietario350.SIDCentroSubCosto, _
                                                 ControlloGenericoSceltaPostazioneProprietario350.SIDCentroSubSubCosto)
            End If
        End If

    End Sub

    Private Sub ControlloGenericoCentriDiCosto350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloGenericoCentriDiCosto350.Load

    End Sub

    Private Sub ControlloGenericoCentriDiCosto350_ValoriModificati() Handles ControlloGenericoCentriDiCosto350.ValoriModificati

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    Private Sub ControlloGenericoSupportoInterno350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloGenericoSupportoInterno350.Load

    End Sub

    Private Sub ControlloGenericoSupportoInterno350_ValoriModificati() Handles ControlloGenericoSupportoInterno350.ValoriModificati

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    Private Sub ControlloGenericoSupportoEsterno350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloGenericoSupportoEsterno350.Load

    End Sub

    Private Sub ControlloGenericoSupportoEsterno350_ValoriModificati() Handles ControlloGenericoSupportoEsterno350.ValoriModificati

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    Private Sub ControlloOggettoHardwareFlag350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloOggettoHardwareFlag350.Load

    End Sub

    Private Sub ControlloOggettoHardwareFlag350_ValoriModificati() Handles ControlloOggettoHardwareFlag350.ValoriModificati

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

    Private Sub ControlloGenericoNote350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloGenericoNote350.Load

    End Sub

    Private Sub ControlloGenericoNote350_ValoriModificati() Handles ControlloGenericoNote350.ValoriModificati

        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If

    End Sub

End Class
