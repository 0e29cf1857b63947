' Drives one editing panel through a fixed sequence of calls. CaricaDati must run first. Based on
' the action, it either reads the existing row with CaricaDatiTipoProblema1, 2 or 3, or reads only
' the values inherited from the parent with CaricaDatiEreditatiDaTipoProblema1 or 2, and then
' hands own and inherited flags to each sub-panel. The five load functions share one error flag
' and one message that only CaricaDati clears, so after the first failure every later one skips
' its query and returns False. The action stored at load time later picks the level whose
' procedure SPTipoProblemaCreaOModifica calls, and the values it sends are taken back from the
' sub-panels. A loading flag keeps sub-panel ValoriModificati events from reaching the container
' until CaricaDati ends, while ValoriSalvati marks the end of each load and each successful save.
Imports LanleRix.StoredProcedures
Imports Microsoft.VisualBasic.Strings
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports LanleRix.IconeHardware

''' <summary>
''' Panel for one problem type at level 1, 2 or 3. It reads own and inherited flags from
''' TipiProblema1, TipiProblema2 or TipiProblema3, spreads them over the tab sub-panels, and saves
''' the sub-panel values back through the stored procedure of that level.
''' </summary>
Public Class ProprietàTipoProblema

#Region " Variabili locali"

#Region " Valori utilizzati in lettura e scrittura"

    ''' <summary>
    ''' Fixed by CaricaDati and read again by SPTipoProblemaCreaOModifica to choose the table and
    ''' the procedure, so the action cannot change between loading and saving.
    ''' </summary>
    Dim TipoAzioneControllo_internal As TipoAzioneControllo
    ''' <summary>
    ''' Starts as a fresh instance, but CaricaDati overwrites it with the configuration the SP
    ''' helper reads for the server and database passed there. Before CaricaDati it holds only what
    ''' the parameterless constructor gives.
    ''' </summary>
    Dim ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix
    ''' <summary>
    ''' Filled in CaricaDati from the long date-time format exposed by ChiaviRegistro_internal, and
    ''' Nothing until then.
    ''' </summary>
    Dim LongDateTimeFormat_internal As String

    ''' <summary>
    ''' Kept so that each load function can open its own connection and the save can reach the same
    ''' database.
    ''' </summary>
    Dim NomeServer_internal As String = ""
    ''' <summary>
    ''' Together with NomeServer_internal, this is handed to LogiXSP_internal.StringaConnessione by
    ''' every load function and passed as the first two arguments of each save procedure. The empty
    ''' initialisers last only until CaricaDati stores the real names.
    ''' </summary>
    Dim NomeDatabase_internal As String = ""
    ''' <summary>
    ''' Replaced by the value passed to CaricaDati, which is also given to the SP constructor.
    ''' </summary>
    Dim ConnectionTimeOut_internal As Short = 30

    ''' <summary>
    ''' Only the keys up to the level being handled enter the where clauses and the stored
    ''' procedure. SIDTipoProblema3 is read only by the level-3 query and the level-3 save.
    ''' </summary>
    Dim SIDOrganizzazione_internal As Guid = GUID_NULLO
    Dim SIDTipoProblema1_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Read by the level-2 and level-3 queries, by CaricaDatiEreditatiDaTipoProblema2 and by the
    ''' level-2 and level-3 saves. The level-1 paths of this class never read it.
    ''' </summary>
    Dim SIDTipoProblema2_internal As Guid = GUID_NULLO
    Dim SIDTipoProblema3_internal As Guid = GUID_NULLO

    'Tag
    Const TAB_PAGE_GENERALE As String = "TABPAGEGENERALE"
    ''' <summary>
    ''' These must equal the upper-cased Name of the designer TabPages, because
    ''' TabControlTipoProblema_Selected compares them with e.TabPage.Name.ToUpper. For example,
    ''' TabPageNote becomes TABPAGENOTE.
    ''' </summary>
    Const TAB_PAGE_SUPPORTO_INTERNO As String = "TABPAGESUPPORTOINTERNO"
    Const TAB_PAGE_SUPPORTO_ESTERNO As String = "TABPAGESUPPORTOESTERNO"
    Const TAB_PAGE_TIPI_SOSPENSIONE As String = "TABPAGETIPISOSPENSIONE"
    Const TAB_PAGE_TIPI_SOLUZIONE As String = "TABPAGETIPISOLUZIONE"
    Const TAB_PAGE_DOCUMENTI As String = "TABPAGEDOCUMENTI"
    ''' <summary>
    ''' Only the pages of the outer tab control have constants. The two solution pages inside
    ''' TabPageTipiSoluzione are never matched by name, because selecting the outer solution page
    ''' flags both of their sub-panels at once.
    ''' </summary>
    Const TAB_PAGE_NOTE As String = "TABPAGENOTE"

#End Region

#Region " Valori utilizzati in lettura"

    'Rentador
    Dim DescrizioneTipoProblema_internal As String = ""

    'Valori ereditati
    Dim SwUtilizzabileSenzaFornitoreEContrattoEreditato_internal As Boolean = True
    ''' <summary>
    ''' The inherited flags start as True. They keep that value wherever nothing reads them: at
    ''' level 1, and on creation when the parent row cannot be read.
    ''' </summary>
    Dim SwUtilizzabileConFornitoreEContrattoEreditato_internal As Boolean = True
    ''' <summary>
    ''' These inherited fields are written by CaricaDatiTipoProblema2 and 3, from the inheritance
    ''' functions in the row query, and on creation by CaricaDatiEreditatiDaTipoProblema1 and 2.
    ''' CaricaDati never resets them, so a second load on the same instance starts from whatever the
    ''' first one left.
    ''' </summary>
    Dim SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoEreditato_internal As Boolean = True
    Dim SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneEreditato_internal As Boolean = True
    Dim SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraEreditato_internal As Boolean = True
    Dim SwIlTicketRichiedeApprovazioneEsplicitaEreditato_internal As Boolean = True
    Dim SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneEreditato_internal As Boolean = True
    ''' <summary>
    ''' The ten general-tab inherited flags below follow the seven support flags, and together they
    ''' make the 17 values each inheritance query returns. They are declared in the order hardware,
    ''' workstations, enterprise services, which is the reverse of the select order. Only the read
    ''' order in the load functions matters, not the declaration order.
    ''' </summary>
    Dim SwAutorizzatoPerOggettiHardwareEreditato_internal As Boolean = True
    Dim SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsersEreditato_internal As Boolean = True
    Dim SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceEreditato_internal As Boolean = True
    Dim SwAutorizzatoPerPostazioniEreditato_internal As Boolean = True
    Dim SwAutorizzatoPerPostazioniOggettiHardwareContenutiEreditato_internal As Boolean = True
    Dim SwAutorizzatoPerPostazioniConsentiAperturaAllUsersEreditato_internal As Boolean = True
    Dim SwAutorizzatoPerPostazioniConsentiAperturaSelfServiceEreditato_internal As Boolean = True
    Dim SwAutorizzatoPerServiziEnterpriseEreditato_internal As Boolean = True
    Dim SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersEreditato_internal As Boolean = True
    Dim SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceEreditato_internal As Boolean = True

    'Supporto esterno
    Dim SwUtilizzabileSenzaFornitoreEContratto_internal As Boolean = False
    ''' <summary>
    ''' Own flags start as False until a load function reads them. In the create branches they are
    ''' not passed on, because those branches hand literal values to the sub-panels.
    ''' </summary>
    Dim SwUtilizzabileConFornitoreEContratto_internal As Boolean = False
    Dim SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal As Boolean = False
    ''' <summary>
    ''' The default supplier selection and its four GUIDs are read only by CaricaDatiTipoProblema3.
    ''' At levels 1 and 2 they keep these initialisers, and the sub-panels receive True and null
    ''' GUIDs in any case.
    ''' </summary>
    Dim SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata_internal As Boolean = True
    Dim SIDFornitoreSupportoPredefinitoAperturaChiamata_internal As Guid = GUID_NULLO
    Dim SIDContrattoPredefinitoAperturaChiamata_internal As Guid = GUID_NULLO
    Dim SIDPrioritàPredefinitoAperturaChiamata_internal As Guid = GUID_NULLO
    Dim SIDCoperturaPredefinitoAperturaChiamata_internal As Guid = GUID_NULLO

    'Supporto interno
    Dim SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal As Boolean = False
    Dim SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura_internal As Boolean = False
    ''' <summary>
    ''' Unlike the other own flags, explicit approval starts as True.
    ''' </summary>
    Dim SwIlTicketRichiedeApprovazioneEsplicita_internal As Boolean = True
    Dim SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione_internal As Boolean = False
    ''' <summary>
    ''' The default-group selection and its three GUIDs are filled only at level 3, as for external
    ''' support.
    ''' </summary>
    Dim SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata_internal As Boolean = True
    ''' <summary>
    ''' At levels 1 and 2 the internal panel receives GUID_NULLO literals rather than these fields,
    ''' so their values matter only after a level-3 load has filled them.
    ''' </summary>
    Dim SIDTipoGruppoSupporto1PredefinitoAperturaChiamata_internal As Guid = GUID_NULLO
    Dim SIDTipoGruppoSupporto2PredefinitoAperturaChiamata_internal As Guid = GUID_NULLO
    Dim SIDGruppoSupportoPredefinitoAperturaChiamata_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' At level 1 the general-tab own flags sit at positions 8-17. At level 2 they take the even
    ''' positions from 16 to 34, for example workstations at 22 and hardware objects at 30.
    ''' </summary>
    Dim SwAutorizzatoPerOggettiHardware_internal As Boolean = False
    Dim SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers_internal As Boolean = False
    Dim SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService_internal As Boolean = False
    Dim SwAutorizzatoPerPostazioni_internal As Boolean = False
    Dim SwAutorizzatoPerPostazioniOggettiHardwareContenuti_internal As Boolean = False
    Dim SwAutorizzatoPerPostazioniConsentiAperturaAllUsers_internal As Boolean = False
    Dim SwAutorizzatoPerPostazioniConsentiAperturaSelfService_internal As Boolean = False
    Dim SwAutorizzatoPerServiziEnterprise_internal As Boolean = False
    Dim SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers_internal As Boolean = False
    Dim SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService_internal As Boolean = False

    'Note
    Dim NoteProblema_internal As String = ""
    ''' <summary>
    ''' DATA_DUMMY is also what a NULL modification or creation date is turned into, so the notes
    ''' panel sees one value for both cases.
    ''' </summary>
    Dim LoginOperatoreCreazione_internal As String = ""
    Dim DataCreazione_internal As DateTime = DATA_DUMMY
    Dim LoginOperatoreModifica_internal As String = ""
    Dim DataModifica_internal As DateTime = DATA_DUMMY

    'Avvisi
    Dim SwAvvisoAttivaOggettiHardwareGiàVisualizzato_internal As Boolean = False
    Dim SwAvvisoAttivaPostazioniGiàVisualizzato_internal As Boolean = False
    Dim SwAvvisoAttivaServiziEnterpriseGiàVisualizzato_internal As Boolean = False

    'Errore apertura
    Dim SwErroreCaricamentoDati_internal As Boolean = False
    ''' <summary>
    ''' CaricaDati clears SwErroreCaricamentoDati_internal at its start. Within one load, once it
    ''' becomes True every later load function skips its query.
    ''' </summary>
    Dim StringaErroreCaricamentoDati_internal As String = ""

#End Region

    ''' <summary>
    ''' These helpers are created only in CaricaDati and stay Nothing before that.
    ''' </summary>
    Dim LogiXSP_internal As SP
    ''' <summary>
    ''' The only member read from it here is FormatoDataOraLunga, right after it is created in
    ''' CaricaDati.
    ''' </summary>
    Dim ChiaviRegistro_internal As ChiaviRegistro
    Dim Icone_internal As Icone
    ''' <summary>
    ''' Starts as True, so any sub-panel ValoriModificati raised before or during CaricaDati is not
    ''' passed on. It becomes False only at the end of CaricaDati, after ValoriSalvati has been
    ''' raised.
    ''' </summary>
    Dim SwControlloInCaricamento_internal As Boolean = True

#End Region

#Region "Proprietà"

#Region "Valori modificati"
    ''' <summary>
    ''' Raised on every description change, and on sub-panel changes made after loading has
    ''' finished.
    ''' </summary>
    Public Event ValoriModificati()
#End Region

#Region " Valori salvati"
    ''' <summary>
    ''' Raised at the end of every CaricaDati, whatever the outcome, and after each successful save.
    ''' </summary>
    Public Event ValoriSalvati()
#End Region

#End Region

#Region "Inizializzazione"
    ''' <summary>
    ''' Runs when the control is first shown. The captions are replaced here, so text set in the
    ''' designer does not appear at run time.
    ''' </summary>
    Private Sub ProprietàTipoProblema_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' GlobalizzaControlli is Public, so a container may call it again later. Each call just
        ' writes the same resource strings over the captions.
        Me.GlobalizzaControlli()

        ' The designer background colour of the label is replaced by a transparent one at run
        ' time.
        LabelDescrizioneProblema.BackColor = Color.Transparent

        ' The description box comes first in tab order and the tab control second, whatever
        ' indices the designer assigned.
        Dim PrgTabIndex As Integer = 0

        TextBoxDescrizioneProblema.TabIndex = PrgTabIndex
        PrgTabIndex += 1

        ' Only these two indices are changed. The tab order of controls inside each page is left
        ' as the designer set it.
        TabControlTipoProblema.TabIndex = PrgTabIndex

    End Sub

#End Region

#Region "Funzioni"

#Region "Rentador"
    ''' <summary>
    ''' Overwrites every designer caption with its resource string. A caption must be changed in the
    ''' resources, not in the designer.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        ' Each page is reached through its designer field. Renaming a page in the designer
        ' therefore breaks this method at compile time rather than at run time, unlike the name
        ' constants, which only fail when a tab is selected.
        TabPageGenerale.Text = My.Resources.Generale
        TabPageSupportoInterno.Text = My.Resources.Supporto_interno
        TabPageSupportoEsterno.Text = My.Resources.Supporto_esterno
        TabPageTipiSospensione.Text = My.Resources.Sospensioni
        TabPageTipiSoluzione.Text = My.Resources.Tipi_soluzione
        ' The two solution pages inside TabPageTipiSoluzione are captioned here too, even though
        ' TabControlTipoProblema_Selected never matches them by name.
        TabPageTipiSoluzioneAutorizzatiChiusura.Text = My.Resources.Autorizzati_alla_chiusura
        TabPageTipiSoluzioneAutorizzatiDisapprovazione.Text = My.Resources.Autorizzati_alla_disapprovazione
        TabPageDocumenti.Text = My.Resources.Documenti
        TabPageNote.Text = My.Resources.Note
        ' The label caption comes last. The Load handler also gives the label a transparent
        ' background.
        LabelDescrizioneProblema.Text = My.Resources.Descrizione_del_tipo_di_problema
    End Sub
#End Region

#Region "Proprietà rentador"

    ''' <summary>
    ''' Holds the description as last read or as last saved with success, which may differ from the
    ''' text currently in the box.
    ''' </summary>
    Public ReadOnly Property DescrizioneTipoProblema() As String
        Get
            ' Returns the description stored by the last successful row read or save, trimmed with
            ' Strings.Trim in both cases. On creation the placeholder text goes only into the text
            ' box, so on a new instance this stays empty until the first successful save.
            Return DescrizioneTipoProblema_internal
        End Get
    End Property

#End Region

#Region "Caricamento dati"

    ''' <summary>
    ''' Entry point that must run before any other member. It stores the action, connection data and
    ''' keys, builds LogiXSP_internal, then fills the sub-panels according to the level being
    ''' created or modified. Errors are not thrown; they are returned through
    ''' SwErroreCaricamentoDati and StringaErroreCaricamentoDati.
    ''' </summary>
    Sub CaricaDati(ByVal TipoAzione As TipoAzioneControllo, _
                   ByVal NomeServer As String, _
                   ByVal NomeDatabase As String, _
                   ByVal ConnectionTimeOut As Short, _
                   ByVal SIDOrganizzazione As Guid, _
                   ByVal SIDTipoProblema1 As Guid, _
                   ByVal SIDTipoProblema2 As Guid, _
                   ByVal SIDTipoProblema3 As Guid, _
                   ByRef SwErroreCaricamentoDati As Boolean, _
                   ByRef StringaErroreCaricamentoDati As String)

        'Tipo di azione
        TipoAzioneControllo_internal = TipoAzione
        ' Cleared before any load function runs, because each of them skips its query once the
        ' flag is True. Without this reset, a failure in an earlier CaricaDati call on the same
        ' instance would block every later load and return the old message again.
        SwErroreCaricamentoDati_internal = False
        ' Emptied together with the flag, so a load that completes without failures hands back an
        ' empty message.
        StringaErroreCaricamentoDati_internal = ""

        'Proprietà connessione
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ' The sub-panels receive the ConnectionTimeOut parameter directly. From here on it equals
        ' this field, which the SP constructor below uses.
        ConnectionTimeOut_internal = ConnectionTimeOut
        ' LogiXSP_internal is Nothing until this line runs. The load functions and
        ' SPTipoProblemaCreaOModifica all dereference it, so calling them before CaricaDati throws
        ' NullReferenceException.
        LogiXSP_internal = New SP(ConnectionTimeOut_internal)
        ' A new instance is created on every CaricaDati call; it supplies FormatoDataOraLunga a
        ' few steps below.
        ChiaviRegistro_internal = New ChiaviRegistro
        Icone_internal = New Icone
        ' Runs after the server and database names have been stored but before the keys, so it
        ' uses only the names.
        ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDatabase_internal)

        'SID
        SIDOrganizzazione_internal = SIDOrganizzazione
        ' The keys are stored here and also passed as parameters to every sub-panel. The load
        ' functions and the save use only these stored copies, not the parameters.
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        'Formato data ora
        LongDateTimeFormat_internal = ChiaviRegistro_internal.FormatoDataOraLunga

        ' The three level icons are placed at the same spot in the designer, so each branch makes
        ' exactly one visible and hides the other two.
        Select Case TipoAzioneControllo_internal

            ' Creating at level 1 reads nothing from the database. Every sub-panel gets literals
            ' or field values, so this branch never sets the error flag, and CaricaDati returns
            ' False with an empty message.
            Case TipoAzioneControllo.CREA_LIVELLO_1
                PictureBoxTipoProblema1.Visible = True
                PictureBoxTipoProblema2.Visible = False
                PictureBoxTipoProblema3.Visible = False
                ' Here the placeholder description is set before the sub-panels load, while levels
                ' 2 and 3 set it afterwards. Either way it happens while
                ' SwControlloInCaricamento_internal is still True.
                DisattivaControlliPerCreazioneOggetto()
                ' The flags come in (inherited, own) pairs, in the order used by the level-2 call:
                ' enterprise services, its self-service and all-users opening, workstations,
                ' contained hardware, their self-service and all-users opening, hardware objects,
                ' their self-service and all-users opening. A new level-1 type thus inherits
                ' everything as True. Its own flag starts on for enterprise services,
                ' workstations, contained hardware and hardware objects, and off for every
                ' self-service and all-users opening.
                ControlloGenerale350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        False, _
                                                        True, _
                                                        False, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        False, _
                                                        True, _
                                                        False, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        False, _
                                                        True, _
                                                        False)
                ' Four (inherited, own) pairs, all True, for assignment, closure, explicit
                ' approval and approval. They are followed by the default-group selection flag and
                ' the three null group GUIDs.
                ControlloSupportoInterno350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        GUID_NULLO, GUID_NULLO, GUID_NULLO)
                ' Three (inherited, own) pairs, all True, for use without supplier and contract,
                ' use with them, and the object's default supplier and contract. They are followed
                ' by the selection flag and the four null GUIDs for supplier, contract, priority
                ' and coverage.
                ControlloSupportoEsterno350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        True, _
                                                        GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO)
                ' These three sub-panels, like the documents panel, receive only the action, the
                ' connection data and the keys. What they read with them is up to each sub-panel.
                ControlloTipiSoluzioneAutorizzatiChiusura350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                ControlloTipiSoluzioneAutorizzatiDisapprovazione350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                ControlloTipiSospensione350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                ' On creation nothing has been read, so the notes panel receives the field
                ' initialisers: empty notes and logins, and DATA_DUMMY for both dates.
                ControlloNote350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, NoteProblema_internal, LoginOperatoreCreazione_internal, DataCreazione_internal, LoginOperatoreModifica_internal, DataModifica_internal)
                ControlloDocumenti350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)

            ' A new level-2 type shows the values inherited from its level-1 parent, with every
            ' own flag starting as True.
            Case TipoAzioneControllo.CREA_LIVELLO_2
                PictureBoxTipoProblema1.Visible = False
                PictureBoxTipoProblema2.Visible = True
                PictureBoxTipoProblema3.Visible = False
                ' The return value is ignored. If the parent row cannot be read, the sub-panels
                ' still load with the inherited fields as they stand, and the failure reaches the
                ' caller only through the ByRef error flag.
                CaricaDatiEreditatiDaTipoProblema1()
                ' Unlike level-1 creation, the own half of every pair is True here, including
                ' every self-service and all-users opening flag. The inherited half is whatever
                ' CaricaDatiEreditatiDaTipoProblema1 has just left in the fields.
                ControlloGenerale350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                        SwAutorizzatoPerServiziEnterpriseEreditato_internal, True, _
                                                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceEreditato_internal, True, _
                                                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersEreditato_internal, True, _
                                                        SwAutorizzatoPerPostazioniEreditato_internal, True, _
                                                        SwAutorizzatoPerPostazioniOggettiHardwareContenutiEreditato_internal, True, _
                                                        SwAutorizzatoPerPostazioniConsentiAperturaSelfServiceEreditato_internal, True, _
                                                        SwAutorizzatoPerPostazioniConsentiAperturaAllUsersEreditato_internal, True, _
                                                        SwAutorizzatoPerOggettiHardwareEreditato_internal, True, _
                                                        SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceEreditato_internal, True, _
                                                        SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsersEreditato_internal, True)
                ' Every creation branch passes True and GUID_NULLO for the default group. Only the
                ' level-3 modification branch passes values read from the database.
                ControlloSupportoInterno350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneEreditato_internal, True, _
                                                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraEreditato_internal, True, _
                                                        SwIlTicketRichiedeApprovazioneEsplicitaEreditato_internal, True, _
                                                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneEreditato_internal, True, _
                                                        True, _
                                                        GUID_NULLO, GUID_NULLO, GUID_NULLO)
                ' Below level 3 the default supplier, contract, priority and coverage are never
                ' stored, so the selection flag is True and the four GUIDs are null.
                ControlloSupportoEsterno350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                        SwUtilizzabileSenzaFornitoreEContrattoEreditato_internal, True, _
                                                        SwUtilizzabileConFornitoreEContrattoEreditato_internal, True, _
                                                        SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoEreditato_internal, True, _
                                                        True, _
                                                        GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO)
                ControlloTipiSoluzioneAutorizzatiChiusura350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                ControlloTipiSoluzioneAutorizzatiDisapprovazione350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                ControlloTipiSospensione350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                ' CaricaDati does not reset these fields, so the notes panel gets whatever this
                ' instance last held. On a first load those are the initialisers, because
                ' CaricaDatiEreditatiDaTipoProblema1 reads only inherited flags and leaves the
                ' notes, logins and dates alone.
                ControlloNote350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, NoteProblema_internal, LoginOperatoreCreazione_internal, DataCreazione_internal, LoginOperatoreModifica_internal, DataModifica_internal)
                ControlloDocumenti350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                DisattivaControlliPerCreazioneOggetto()

            ' Inherited values come from the level-2 parent, through the functions evaluated with
            ' the level-1 and level-2 keys.
            Case TipoAzioneControllo.CREA_LIVELLO_3
                PictureBoxTipoProblema1.Visible = False
                PictureBoxTipoProblema2.Visible = False
                PictureBoxTipoProblema3.Visible = True
                ' Reads the parent through its level-1 and level-2 keys. SIDTipoProblema3 is not
                ' used by this function, and its return value is not checked here either.
                CaricaDatiEreditatiDaTipoProblema2()
                ControlloGenerale350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                        SwAutorizzatoPerServiziEnterpriseEreditato_internal, True, _
                                                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceEreditato_internal, True, _
                                                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersEreditato_internal, True, _
                                                        SwAutorizzatoPerPostazioniEreditato_internal, True, _
                                                        SwAutorizzatoPerPostazioniOggettiHardwareContenutiEreditato_internal, True, _
                                                        SwAutorizzatoPerPostazioniConsentiAperturaSelfServiceEreditato_internal, True, _
                                                        SwAutorizzatoPerPostazioniConsentiAperturaAllUsersEreditato_internal, True, _
                                                        SwAutorizzatoPerOggettiHardwareEreditato_internal, True, _
                                                        SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceEreditato_internal, True, _
                                                        SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsersEreditato_internal, True)
                ControlloSupportoInterno350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneEreditato_internal, True, _
                                                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraEreditato_internal, True, _
                                                        SwIlTicketRichiedeApprovazioneEsplicitaEreditato_internal, True, _
                                                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneEreditato_internal, True, _
                                                        True, _
                                                        GUID_NULLO, GUID_NULLO, GUID_NULLO)
                ' Level-3 creation still passes True and four GUID_NULLO values. Stored defaults
                ' reach this panel only once the row exists and is opened with MODIFICA_LIVELLO_3.
                ControlloSupportoEsterno350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                        SwUtilizzabileSenzaFornitoreEContrattoEreditato_internal, True, _
                                                        SwUtilizzabileConFornitoreEContrattoEreditato_internal, True, _
                                                        SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoEreditato_internal, True, _
                                                        True, _
                                                        GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO)
                ControlloTipiSoluzioneAutorizzatiChiusura350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                ControlloTipiSoluzioneAutorizzatiDisapprovazione350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                ControlloTipiSospensione350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                ControlloNote350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, NoteProblema_internal, LoginOperatoreCreazione_internal, DataCreazione_internal, LoginOperatoreModifica_internal, DataModifica_internal)
                ControlloDocumenti350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                DisattivaControlliPerCreazioneOggetto()

            Case TipoAzioneControllo.MODIFICA_LIVELLO_1

                PictureBoxTipoProblema1.Visible = True
                PictureBoxTipoProblema2.Visible = False
                PictureBoxTipoProblema3.Visible = False

                ' The sub-panels are filled only after the row has been read. On failure they keep
                ' their designer state, and the caller learns of it from the ByRef error flag and
                ' message.
                If CaricaDatiTipoProblema1() = True Then

                    ' Level 1 has no parent, and CaricaDatiTipoProblema1 reads only own flags. On
                    ' a first load the Ereditato arguments are therefore still their True
                    ' initialisers.
                    ControlloGenerale350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                            SwAutorizzatoPerServiziEnterpriseEreditato_internal, SwAutorizzatoPerServiziEnterprise_internal, _
                                                            SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceEreditato_internal, _
                                                            SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService_internal, _
                                                            SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersEreditato_internal, _
                                                            SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers_internal, _
                                                            SwAutorizzatoPerPostazioniEreditato_internal, _
                                                            SwAutorizzatoPerPostazioni_internal, _
                                                            SwAutorizzatoPerPostazioniOggettiHardwareContenutiEreditato_internal, _
                                                            SwAutorizzatoPerPostazioniOggettiHardwareContenuti_internal, _
                                                            SwAutorizzatoPerPostazioniConsentiAperturaSelfServiceEreditato_internal, _
                                                            SwAutorizzatoPerPostazioniConsentiAperturaSelfService_internal, _
                                                            SwAutorizzatoPerPostazioniConsentiAperturaAllUsersEreditato_internal, _
                                                            SwAutorizzatoPerPostazioniConsentiAperturaAllUsers_internal, _
                                                            SwAutorizzatoPerOggettiHardwareEreditato_internal, _
                                                            SwAutorizzatoPerOggettiHardware_internal, _
                                                            SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceEreditato_internal, _
                                                            SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService_internal, _
                                                            SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsersEreditato_internal, _
                                                            SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers_internal)
                    ' At level 1 the inherited half of each pair is the literal True. The
                    ' default-group selection is True with null GUIDs, because only level 3 stores
                    ' a default group.
                    ControlloSupportoInterno350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                            True, _
                                                            SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal, _
                                                            True, _
                                                            SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura_internal, _
                                                            True, _
                                                            SwIlTicketRichiedeApprovazioneEsplicita_internal, _
                                                            True, _
                                                            SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione_internal, _
                                                            True, _
                                                            GUID_NULLO, GUID_NULLO, GUID_NULLO)
                    ' As for internal support, level 1 passes True for every inherited value, and
                    ' True with null GUIDs for the default supplier selection, which is only
                    ' stored at level 3.
                    ControlloSupportoEsterno350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                            True, _
                                                            SwUtilizzabileSenzaFornitoreEContratto_internal, _
                                                            True, _
                                                            SwUtilizzabileConFornitoreEContratto_internal, _
                                                            True, _
                                                            SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal, _
                                                            True, _
                                                            GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO)

                    ControlloTipiSoluzioneAutorizzatiChiusura350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                    ControlloTipiSoluzioneAutorizzatiDisapprovazione350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                    ControlloTipiSospensione350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                    ' The notes panel gets the values just read. A login is empty where the
                    ' operator SID no longer resolves, and a date is DATA_DUMMY where the row held
                    ' NULL.
                    ControlloNote350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, NoteProblema_internal, LoginOperatoreCreazione_internal, DataCreazione_internal, LoginOperatoreModifica_internal, DataModifica_internal)
                    ControlloDocumenti350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                End If

            ' Here both halves of each pair come from the single row query, with the inherited
            ' half computed by the database functions. No separate call to
            ' CaricaDatiEreditatiDaTipoProblema1 is needed.
            Case TipoAzioneControllo.MODIFICA_LIVELLO_2

                PictureBoxTipoProblema1.Visible = False
                PictureBoxTipoProblema2.Visible = True
                PictureBoxTipoProblema3.Visible = False

                If CaricaDatiTipoProblema2() = True Then

                    ControlloGenerale350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                            SwAutorizzatoPerServiziEnterpriseEreditato_internal, SwAutorizzatoPerServiziEnterprise_internal, _
                                                            SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceEreditato_internal, _
                                                            SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService_internal, _
                                                            SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersEreditato_internal, _
                                                            SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers_internal, _
                                                            SwAutorizzatoPerPostazioniEreditato_internal, _
                                                            SwAutorizzatoPerPostazioni_internal, _
                                                            SwAutorizzatoPerPostazioniOggettiHardwareContenutiEreditato_internal, _
                                                            SwAutorizzatoPerPostazioniOggettiHardwareContenuti_internal, _
                                                            SwAutorizzatoPerPostazioniConsentiAperturaSelfServiceEreditato_internal, _
                                                            SwAutorizzatoPerPostazioniConsentiAperturaSelfService_internal, _
                                                            SwAutorizzatoPerPostazioniConsentiAperturaAllUsersEreditato_internal, _
                                                            SwAutorizzatoPerPostazioniConsentiAperturaAllUsers_internal, _
                                                            SwAutorizzatoPerOggettiHardwareEreditato_internal, _
                                                            SwAutorizzatoPerOggettiHardware_internal, _
                                                            SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceEreditato_internal, _
                                                            SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService_internal, _
                                                            SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsersEreditato_internal, _
                                                            SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers_internal)
                    ' Both halves of each pair come from the row, but the default-group selection
                    ' is still fixed to True with null GUIDs, because TipiProblema2 has no such
                    ' columns.
                    ControlloSupportoInterno350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                            SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneEreditato_internal, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal, _
                                                            SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraEreditato_internal, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura_internal, _
                                                            SwIlTicketRichiedeApprovazioneEsplicitaEreditato_internal, SwIlTicketRichiedeApprovazioneEsplicita_internal, _
                                                            SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneEreditato_internal, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione_internal, _
                                                            True, _
                                                            GUID_NULLO, GUID_NULLO, GUID_NULLO)
                    ' The level-2 query returns no default supplier columns either, so True and
                    ' four GUID_NULLO values are passed, exactly as at level 1.
                    ControlloSupportoEsterno350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                            SwUtilizzabileSenzaFornitoreEContrattoEreditato_internal, SwUtilizzabileSenzaFornitoreEContratto_internal, _
                                                            SwUtilizzabileConFornitoreEContrattoEreditato_internal, SwUtilizzabileConFornitoreEContratto_internal, _
                                                            SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoEreditato_internal, SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal, _
                                                            True, _
                                                            GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO)
                    ControlloTipiSoluzioneAutorizzatiChiusura350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                    ControlloTipiSoluzioneAutorizzatiDisapprovazione350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                    ControlloTipiSospensione350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                    ControlloNote350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, NoteProblema_internal, LoginOperatoreCreazione_internal, DataCreazione_internal, LoginOperatoreModifica_internal, DataModifica_internal)
                    ControlloDocumenti350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                End If

            ' Worked case: if the level-3 key matches no row, CaricaDatiTipoProblema3 sets the
            ' flag and the missing-object message and returns False. No sub-panel is loaded,
            ' ValoriSalvati is still raised, and the caller receives True with that message.
            Case TipoAzioneControllo.MODIFICA_LIVELLO_3

                PictureBoxTipoProblema1.Visible = False
                PictureBoxTipoProblema2.Visible = False
                PictureBoxTipoProblema3.Visible = True

                ' Level 3 is the only branch that passes the stored default group and default
                ' supplier, contract, priority and coverage. These are the values
                ' CaricaDatiTipoProblema3 reads at positions 7-11 and 20-23.
                If CaricaDatiTipoProblema3() = True Then

                    ' Every general-tab pair comes from the row. The inherited half is computed
                    ' with the level-1 and level-2 keys, so it matches what
                    ' CaricaDatiEreditatiDaTipoProblema2 would show for a new child of the same
                    ' parent.
                    ControlloGenerale350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                            SwAutorizzatoPerServiziEnterpriseEreditato_internal, SwAutorizzatoPerServiziEnterprise_internal, _
                                                            SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceEreditato_internal, _
                                                            SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService_internal, _
                                                            SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersEreditato_internal, _
                                                            SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers_internal, _
                                                            SwAutorizzatoPerPostazioniEreditato_internal, _
                                                            SwAutorizzatoPerPostazioni_internal, _
                                                            SwAutorizzatoPerPostazioniOggettiHardwareContenutiEreditato_internal, _
                                                            SwAutorizzatoPerPostazioniOggettiHardwareContenuti_internal, _
                                                            SwAutorizzatoPerPostazioniConsentiAperturaSelfServiceEreditato_internal, _
                                                            SwAutorizzatoPerPostazioniConsentiAperturaSelfService_internal, _
                                                            SwAutorizzatoPerPostazioniConsentiAperturaAllUsersEreditato_internal, _
                                                            SwAutorizzatoPerPostazioniConsentiAperturaAllUsers_internal, _
                                                            SwAutorizzatoPerOggettiHardwareEreditato_internal, _
                                                            SwAutorizzatoPerOggettiHardware_internal, _
                                                            SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceEreditato_internal, _
                                                            SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService_internal, _
                                                            SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsersEreditato_internal, _
                                                            SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers_internal)
                    ControlloSupportoInterno350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                            SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneEreditato_internal, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal, _
                                                            SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraEreditato_internal, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura_internal, _
                                                            SwIlTicketRichiedeApprovazioneEsplicitaEreditato_internal, SwIlTicketRichiedeApprovazioneEsplicita_internal, _
                                                            SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneEreditato_internal, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione_internal, _
                                                            SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata_internal, SIDTipoGruppoSupporto1PredefinitoAperturaChiamata_internal, _
                                                            SIDTipoGruppoSupporto2PredefinitoAperturaChiamata_internal, SIDGruppoSupportoPredefinitoAperturaChiamata_internal)
                    ' The four stored supplier, contract, priority and coverage GUIDs reach the
                    ' external panel only through this call.
                    ControlloSupportoEsterno350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                            SwUtilizzabileSenzaFornitoreEContrattoEreditato_internal, SwUtilizzabileSenzaFornitoreEContratto_internal, _
                                                            SwUtilizzabileConFornitoreEContrattoEreditato_internal, SwUtilizzabileConFornitoreEContratto_internal, _
                                                            SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoEreditato_internal, SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal, _
                                                            SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata_internal, SIDFornitoreSupportoPredefinitoAperturaChiamata_internal, _
                                                            SIDContrattoPredefinitoAperturaChiamata_internal, SIDPrioritàPredefinitoAperturaChiamata_internal, _
                                                            SIDCoperturaPredefinitoAperturaChiamata_internal)
                    ControlloTipiSoluzioneAutorizzatiChiusura350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                    ControlloTipiSoluzioneAutorizzatiDisapprovazione350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                    ControlloTipiSospensione350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                    ControlloNote350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, NoteProblema_internal, LoginOperatoreCreazione_internal, DataCreazione_internal, LoginOperatoreModifica_internal, DataModifica_internal)
                    ControlloDocumenti350.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
                End If

            ' No icon is shown and no sub-panel is loaded. The error still goes out through the
            ' ByRef arguments, and the loading flag is still cleared below.
            Case Else
                ' The only place where the flag is set without a failed query or a missing row.
                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = My.Resources.Il_controllo_non_supporta_la_funzione_richiesta

        End Select

        ' Raised on every path, including load failures and the unsupported-action branch, and
        ' before the ByRef results are filled. At this moment SwControlloInCaricamento_internal is
        ' still True, so any ValoriModificati that a sub-panel raises in response is dropped.
        RaiseEvent ValoriSalvati()

        'Valori di ritorno
        SwErroreCaricamentoDati = SwErroreCaricamentoDati_internal
        StringaErroreCaricamentoDati = StringaErroreCaricamentoDati_internal

        'Chiusura caricamento dati
        SwControlloInCaricamento_internal = False

    End Sub

    ''' <summary>
    ''' Loads an existing level-1 row: description, 17 own flags, notes and the operator and date
    ''' columns. Returns False when the connection, the query or the key fails, or when an earlier
    ''' call since the last CaricaDati has already failed.
    ''' </summary>
    Public Function CaricaDatiTipoProblema1() As Boolean

        ' Column cursor. Each read uses it and then advances it by one, so the reads must follow
        ' the select list one for one; a column inserted in the middle shifts every later read.
        Dim IdxCampo As Integer = 0
        Dim LetturaConnection As SqlConnection
        Dim Cmd As SqlCommand
        ' Starts as Nothing and is used only after ExecuteReader has succeeded, which the second
        ' flag check ensures.
        Dim RsLetto As SqlDataReader = Nothing

        Dim SQLWHERE As String = ""

        ' Opens a new connection on every call, using the connection string the SP helper builds
        ' from the stored server and database. LogiXSP_internal must therefore already exist.
        LetturaConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' An open failure sets the error flag, so the query below is skipped and the message is
        ' returned to the caller.
        Try
            LetturaConnection.Open()

        Catch Ex As Exception

            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = Ex.Message

        End Try

        ' The error flag is cleared only by CaricaDati. After an earlier failure in the same load,
        ' this query is skipped and the old message is returned again.
        If SwErroreCaricamentoDati_internal = False Then

            'Tipo problema
            SQLWHERE = "select DescrizioneTipoProblema1,"
            ' The select order fixes the reader positions used below: description 0, the 17 own
            ' flags 1-17, notes 18, modifying login 19, modification date 20, creating login 21,
            ' creation date 22. Level 1 has no parent, so there are no inherited columns.
            SQLWHERE += "   SwUtilizzabileSenzaFornitoreEContratto, SwUtilizzabileConFornitoreEContratto, SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto,"
            SQLWHERE += "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura,"
            SQLWHERE += "   SwIlTicketRichiedeApprovazioneEsplicita, SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione,"
            SQLWHERE += "   SwAutorizzatoPerServiziEnterprise, SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService,"
            SQLWHERE += "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers,"
            SQLWHERE += "   SwAutorizzatoPerPostazioni, SwAutorizzatoPerPostazioniOggettihardwareContenuti,"
            SQLWHERE += "   SwAutorizzatoPerPostazioniConsentiAperturaSelfService, SwAutorizzatoPerPostazioniConsentiAperturaAllUsers,"
            SQLWHERE += "   SwAutorizzatoPerOggettiHardware, SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService,"
            SQLWHERE += "   SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers,"
            ' suser_sname returns NULL when the stored SID no longer resolves to a login. For that
            ' reason the four operator and date columns are read inside Try/Catch, while
            ' description and notes are read directly and must not be NULL.
            SQLWHERE += "   NoteTipoProblema1, suser_sname(SIDOperatoreModifica), DataModifica, suser_sname(SIDOperatoreCreazione), DataCreazione"
            ' Level-1 rows are looked up in TipiProblema1 by organisation and level-1 key only.
            SQLWHERE += " from TipiProblema1"
            SQLWHERE += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLWHERE += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            ' The Guid keys are bound as parameters, so the keys never become part of the SQL
            ' text.
            Cmd = New SqlCommand(SQLWHERE, LetturaConnection)
            ' AddWithValue infers the SQL type from the Guid value, so both parameters are sent as
            ' uniqueidentifier.
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
            Try
                ' If the command fails, for example because of an unknown column, the exception is
                ' caught and its text becomes the error message. The reader then stays Nothing.
                RsLetto = Cmd.ExecuteReader()
            Catch Ex As Exception

                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = Ex.Message

            End Try

            ' Checked again because ExecuteReader may have just failed, in which case the reader
            ' must not be touched.
            If SwErroreCaricamentoDati_internal = False Then
                With RsLetto
                    ' The where clause uses the full key, so at most one row is expected and only
                    ' the first one is read. No row means the key is unknown and is reported as a
                    ' missing object.
                    If .HasRows Then
                        ' Only the first row is consumed. The result of Read is not checked,
                        ' because HasRows has already shown that a row exists.
                        .Read()
                        IdxCampo = 0
                        ' Position 0. Strings.Trim removes spaces only, and a NULL description
                        ' makes GetString throw out of this method.
                        DescrizioneTipoProblema_internal = Trim(.GetString(IdxCampo))
                        IdxCampo += 1
                        ' Position 1 opens the seven support flags: external support at 1-3, then
                        ' internal support at 4-7.
                        SwUtilizzabileSenzaFornitoreEContratto_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwUtilizzabileConFornitoreEContratto_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwIlTicketRichiedeApprovazioneEsplicita_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Position 8, where the general-tab flags begin with enterprise services
                        ' at 8-10.
                        SwAutorizzatoPerServiziEnterprise_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Workstations take 11-14, with the contained-hardware flag at 12.
                        SwAutorizzatoPerPostazioni_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniOggettiHardwareContenuti_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniConsentiAperturaSelfService_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniConsentiAperturaAllUsers_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Hardware objects take 15-17, the last flags before the notes at 18.
                        SwAutorizzatoPerOggettiHardware_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Notes are read without a guard, so NoteTipoProblema1 must be non-NULL or
                        ' the exception leaves this method uncaught.
                        NoteProblema_internal = .GetString(IdxCampo).Trim
                        IdxCampo += 1
                        ' GetString on a NULL column throws SqlNullValueException. The catch turns
                        ' that into an empty login, so the notes panel still loads.
                        Try
                            LoginOperatoreModifica_internal = .GetString(IdxCampo).Trim
                        Catch ex As Exception
                            LoginOperatoreModifica_internal = ""
                        End Try
                        IdxCampo += 1
                        Try
                            ' A NULL date becomes DATA_DUMMY, the same value the field starts
                            ' with, so the notes panel receives one sentinel for both "never set"
                            ' and "not created yet".
                            DataModifica_internal = .GetDateTime(IdxCampo)
                        Catch ex As Exception
                            DataModifica_internal = DATA_DUMMY
                        End Try
                        IdxCampo += 1
                        Try
                            ' The creating operator gets the same guard, so a SID that suser_sname
                            ' no longer resolves leaves an empty login.
                            LoginOperatoreCreazione_internal = .GetString(IdxCampo).Trim
                        Catch ex As Exception
                            LoginOperatoreCreazione_internal = ""
                        End Try
                        IdxCampo += 1
                        Try
                            ' Position 22, the last column in the select list.
                            DataCreazione_internal = .GetDateTime(IdxCampo)
                        Catch ex As Exception
                            DataCreazione_internal = DATA_DUMMY
                        End Try
                        ' Assigning the text raises TextChanged and hence ValoriModificati, even
                        ' though this happens during loading. Only the sub-panel events are held
                        ' back by SwControlloInCaricamento_internal.
                        TextBoxDescrizioneProblema.Text = DescrizioneTipoProblema_internal
                    Else
                        ' HasRows False means the key matched no row. This is reported with the
                        ' resource message for a missing object rather than as an exception, and
                        ' the fields keep what they held.
                        SwErroreCaricamentoDati_internal = True
                        StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
                    End If
                    ' The reader is closed on both the found and the not-found path, before the
                    ' connection.
                    .Close()
                End With
            End If
        End If
        ' Reached whether or not Open succeeded. Calling Close on a SqlConnection that never
        ' opened does nothing.
        LetturaConnection.Close()

        ' True only if neither this call nor any earlier call since the last CaricaDati has set the
        ' error flag.
        Return Not SwErroreCaricamentoDati_internal
    End Function

    ''' <summary>
    ''' Loads an existing level-2 row. From index 1 on, the columns come in pairs: the odd index
    ''' holds the value inherited from above, and the following even index holds this row's own
    ''' flag. The 17 flags therefore occupy 1-34, notes sit at 35, and the operator and date columns
    ''' at 36-39. Inserting a column anywhere shifts every GetBoolean below it.
    ''' </summary>
    Public Function CaricaDatiTipoProblema2() As Boolean

        Dim IdxCampo As Integer = 0
        Dim LetturaConnection As SqlConnection
        Dim Cmd As SqlCommand
        Dim RsLetto As SqlDataReader = Nothing

        Dim SQLWHERE As String = ""

        ' Connection handling, error handling and cleanup follow the same steps as
        ' CaricaDatiTipoProblema1. Only the query and the read order differ.
        LetturaConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            LetturaConnection.Open()

        Catch Ex As Exception

            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = Ex.Message

        End Try

        ' Skipped after any earlier failure since the last CaricaDati. In that case False is
        ' returned with the old message.
        If SwErroreCaricamentoDati_internal = False Then

            'Tipo problema
            SQLWHERE = "select DescrizioneTipoProblema2,"
            ' Each inherited column is computed by a database function that receives only the
            ' organisation and the level-1 key of this row. The own stored flag follows it
            ' directly, so the pair order in the select must mirror the Ereditato/own order of the
            ' reads below.
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerUtilizzoSenzaFornitoreEContratto(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwUtilizzabileSenzaFornitoreEContratto,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwUtilizzabileConFornitoreEContratto,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura,"
            SQLWHERE += "   dbo.FNTipoProblemaIlTicketRichiedeApprovazioneEsplicita(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwIlTicketRichiedeApprovazioneEsplicita,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerServiziEnterprise,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaSelfService(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioni(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerPostazioni,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerPostazioniOggettiHardwareContenuti,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaSelfService(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerPostazioniConsentiAperturaSelfService,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerPostazioniConsentiAperturaAllUsers,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerOggettiHardware(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerOggettiHardware,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaSelfService(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers,"
            SQLWHERE += "   NoteTipoProblema2, suser_sname(SIDOperatoreModifica), DataModifica, suser_sname(SIDOperatoreCreazione), DataCreazione"
            ' The row is found by the full three-part key, so a level-2 key under a different
            ' level-1 parent does not match.
            SQLWHERE += " from TipiProblema2"
            SQLWHERE += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLWHERE += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            SQLWHERE += "   and SIDTipoProblema2 = @SIDTipoProblema2"
            Cmd = New SqlCommand(SQLWHERE, LetturaConnection)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
            ' One Guid parameter for each key part in the where clause. SIDTipoProblema3 is not
            ' bound.
            Cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_internal)
            Try
                RsLetto = Cmd.ExecuteReader()
            Catch Ex As Exception

                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = Ex.Message

            End Try

            If SwErroreCaricamentoDati_internal = False Then
                'Carica anagrafica
                With RsLetto
                    If .HasRows Then
                        .Read()
                        IdxCampo = 0
                        ' Position 0, trimmed with Strings.Trim as at level 1.
                        DescrizioneTipoProblema_internal = Trim(.GetString(IdxCampo))
                        IdxCampo += 1
                        ' Position 1 holds the first computed inherited value and position 2 the
                        ' row's own flag. For example, if the function returns False and the row
                        ' stores True, the external panel's first pair is (False, True).
                        SwUtilizzabileSenzaFornitoreEContrattoEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwUtilizzabileSenzaFornitoreEContratto_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwUtilizzabileConFornitoreEContrattoEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwUtilizzabileConFornitoreEContratto_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Internal support starts at position 7: assignment 7-8, closure 9-10,
                        ' explicit approval 11-12, approval 13-14.
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwIlTicketRichiedeApprovazioneEsplicitaEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwIlTicketRichiedeApprovazioneEsplicita_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' The general-tab pairs start at 15 with enterprise services, which take
                        ' 15-20.
                        SwAutorizzatoPerServiziEnterpriseEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterprise_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Workstation pairs run from 21 to 28.
                        SwAutorizzatoPerPostazioniEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioni_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniOggettiHardwareContenutiEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniOggettiHardwareContenuti_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniConsentiAperturaSelfServiceEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniConsentiAperturaSelfService_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniConsentiAperturaAllUsersEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniConsentiAperturaAllUsers_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Hardware-object pairs close the flags at 29-34, so notes land at 35.
                        SwAutorizzatoPerOggettiHardwareEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardware_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsersEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Unlike level 1, the notes here go through Strings.Trim, which removes
                        ' spaces only. A trailing line break that String.Trim would remove at
                        ' level 1 is kept at this level.
                        NoteProblema_internal = Trim(.GetString(IdxCampo))
                        IdxCampo += 1
                        ' Position 36. The four operator and date reads use the same guards as at
                        ' level 1, so NULL values become an empty login or DATA_DUMMY.
                        Try
                            LoginOperatoreModifica_internal = .GetString(IdxCampo).Trim
                        Catch ex As Exception
                            LoginOperatoreModifica_internal = ""
                        End Try
                        IdxCampo += 1
                        Try
                            DataModifica_internal = .GetDateTime(IdxCampo)
                        Catch ex As Exception
                            DataModifica_internal = DATA_DUMMY
                        End Try
                        IdxCampo += 1
                        Try
                            LoginOperatoreCreazione_internal = .GetString(IdxCampo).Trim
                        Catch ex As Exception
                            LoginOperatoreCreazione_internal = ""
                        End Try
                        IdxCampo += 1
                        Try
                            DataCreazione_internal = .GetDateTime(IdxCampo)
                        Catch ex As Exception
                            DataCreazione_internal = DATA_DUMMY
                        End Try
                        ' The box is filled only after every field has been read, so any handler
                        ' reached through TextChanged sees complete data.
                        TextBoxDescrizioneProblema.Text = DescrizioneTipoProblema_internal
                    Else
                        ' Reported as a missing object. The fields keep whatever they held before
                        ' this call.
                        SwErroreCaricamentoDati_internal = True
                        StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
                    End If
                    .Close()
                End With
            End If
        End If
        LetturaConnection.Close()

        Return Not SwErroreCaricamentoDati_internal

    End Function

    ''' <summary>
    ''' Loads an existing level-3 row. It is the only level whose query also returns the default
    ''' supplier, contract, priority and coverage and the default support group for opening a call.
    ''' The column positions are: description 0; external pairs 1-6; supplier selection flag 7;
    ''' supplier, contract, priority and coverage GUIDs 8-11; internal pairs 12-19; group selection
    ''' flag 20; group type 1, group type 2 and group GUIDs 21-23; enterprise service pairs 24-29;
    ''' workstation pairs 30-37; hardware pairs 38-43; notes 44; operator and date columns 45-48.
    ''' </summary>
    Public Function CaricaDatiTipoProblema3() As Boolean

        Dim IdxCampo As Integer = 0
        Dim LetturaConnection As SqlConnection
        Dim Cmd As SqlCommand
        Dim RsLetto As SqlDataReader = Nothing

        Dim SQLWHERE As String = ""

        ' Same connection and error steps as the other load functions. The reader is used only if
        ' the query succeeds.
        LetturaConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            LetturaConnection.Open()

        Catch Ex As Exception

            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = Ex.Message

        End Try

        If SwErroreCaricamentoDati_internal = False Then

            'Tipo problema
            SQLWHERE = "select DescrizioneTipoProblema3,"
            ' At level 3 the inheritance functions receive the level-1 and level-2 keys of the
            ' row. These are the same arguments CaricaDatiEreditatiDaTipoProblema2 uses, so an
            ' existing child and a new child of the same parent see the same inherited values.
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerUtilizzoSenzaFornitoreEContratto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwUtilizzabileSenzaFornitoreEContratto,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwUtilizzabileConFornitoreEContratto,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto,"
            ' These five columns are stored in the row and have no inherited counterpart. That is
            ' why the external pairs end at 6 and the internal pairs begin at 12.
            SQLWHERE += "   SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata, SIDFornitoreSupportoPredefinitoAperturaChiamata,"
            SQLWHERE += "   SIDContrattoPredefinitoAperturaChiamata, SIDPrioritàPredefinitoAperturaChiamata, SIDCoperturaPredefinitoAperturaChiamata,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura,"
            SQLWHERE += "   dbo.FNTipoProblemaIlTicketRichiedeApprovazioneEsplicita(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwIlTicketRichiedeApprovazioneEsplicita,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione,"
            ' The four stored default-group columns likewise have no computed counterpart. They
            ' sit between the internal pairs and the enterprise-service pairs, at 20-23.
            SQLWHERE += "   SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata, SIDTipoGruppoSupporto1PredefinitoAperturaChiamata,"
            SQLWHERE += "   SIDTipoGruppoSupporto2PredefinitoAperturaChiamata, SIDGruppoSupportoPredefinitoAperturaChiamata,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerServiziEnterprise,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaSelfService(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioni(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerPostazioni,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerPostazioniOggettiHardwareContenuti,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaSelfService(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerPostazioniConsentiAperturaSelfService,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerPostazioniConsentiAperturaAllUsers,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerOggettiHardware(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerOggettiHardware,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaSelfService(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService,"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers,"
            SQLWHERE += "   NoteTipoProblema3, suser_sname(SIDOperatoreModifica), DataModifica, suser_sname(SIDOperatoreCreazione), DataCreazione"
            ' Looked up by all four key parts: the organisation and the three level keys.
            SQLWHERE += " from TipiProblema3"
            SQLWHERE += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLWHERE += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            SQLWHERE += "   and SIDTipoProblema2 = @SIDTipoProblema2"
            SQLWHERE += "   and SIDTipoProblema3 = @SIDTipoProblema3"
            Cmd = New SqlCommand(SQLWHERE, LetturaConnection)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
            Cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_internal)
            ' This is the only query that binds SIDTipoProblema3.
            Cmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_internal)
            Try
                RsLetto = Cmd.ExecuteReader()
            Catch Ex As Exception

                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = Ex.Message

            End Try

            If SwErroreCaricamentoDati_internal = False Then
                'Carica anagrafica
                With RsLetto
                    If .HasRows Then
                        .Read()
                        IdxCampo = 0
                        ' Position 0, trimmed as at the other levels.
                        DescrizioneTipoProblema_internal = Trim(.GetString(IdxCampo))
                        IdxCampo += 1
                        ' The external pairs at 1-6 put the inherited value first, as at level 2.
                        SwUtilizzabileSenzaFornitoreEContrattoEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwUtilizzabileSenzaFornitoreEContratto_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwUtilizzabileConFornitoreEContrattoEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwUtilizzabileConFornitoreEContratto_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Position 7, the supplier selection flag, read straight from the row.
                        SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' These GUID columns are read without the Try/Catch guard that the
                        ' operator columns get. They must therefore be non-NULL, otherwise GetGuid
                        ' throws out of the method before the reader and connection are closed.
                        SIDFornitoreSupportoPredefinitoAperturaChiamata_internal = .GetGuid(IdxCampo)
                        IdxCampo += 1
                        SIDContrattoPredefinitoAperturaChiamata_internal = .GetGuid(IdxCampo)
                        IdxCampo += 1
                        SIDPrioritàPredefinitoAperturaChiamata_internal = .GetGuid(IdxCampo)
                        IdxCampo += 1
                        SIDCoperturaPredefinitoAperturaChiamata_internal = .GetGuid(IdxCampo)
                        IdxCampo += 1
                        ' Position 12. The internal pairs resume after the four supplier GUIDs at
                        ' 8-11.
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwIlTicketRichiedeApprovazioneEsplicitaEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwIlTicketRichiedeApprovazioneEsplicita_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Position 20 holds the group selection flag. The three group GUIDs follow
                        ' at 21-23 and are read like the supplier GUIDs.
                        SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SIDTipoGruppoSupporto1PredefinitoAperturaChiamata_internal = .GetGuid(IdxCampo)
                        IdxCampo += 1
                        SIDTipoGruppoSupporto2PredefinitoAperturaChiamata_internal = .GetGuid(IdxCampo)
                        IdxCampo += 1
                        SIDGruppoSupportoPredefinitoAperturaChiamata_internal = .GetGuid(IdxCampo)
                        IdxCampo += 1
                        ' Position 24, where the enterprise-service pairs take 24-29. Every
                        ' position from here on is 9 higher than at level 2 because of the nine
                        ' stored default columns before it: for example, level-2 position 15
                        ' becomes 24.
                        SwAutorizzatoPerServiziEnterpriseEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterprise_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Workstation pairs at 30-37.
                        SwAutorizzatoPerPostazioniEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioni_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniOggettiHardwareContenutiEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniOggettiHardwareContenuti_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniConsentiAperturaSelfServiceEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniConsentiAperturaSelfService_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniConsentiAperturaAllUsersEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniConsentiAperturaAllUsers_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Hardware-object pairs at 38-43, the last flags.
                        SwAutorizzatoPerOggettiHardwareEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardware_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsersEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsers_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Position 44, which is the level-2 notes position 35 plus the same offset
                        ' of 9.
                        NoteProblema_internal = Trim(.GetString(IdxCampo))
                        IdxCampo += 1
                        ' Positions 45-48 hold the operator and date columns, each with its own
                        ' guard.
                        Try
                            LoginOperatoreModifica_internal = .GetString(IdxCampo).Trim
                        Catch ex As Exception
                            LoginOperatoreModifica_internal = ""
                        End Try
                        IdxCampo += 1
                        Try
                            DataModifica_internal = .GetDateTime(IdxCampo)
                        Catch ex As Exception
                            DataModifica_internal = DATA_DUMMY
                        End Try
                        IdxCampo += 1
                        Try
                            LoginOperatoreCreazione_internal = .GetString(IdxCampo).Trim
                        Catch ex As Exception
                            LoginOperatoreCreazione_internal = ""
                        End Try
                        IdxCampo += 1
                        Try
                            DataCreazione_internal = .GetDateTime(IdxCampo)
                        Catch ex As Exception
                            DataCreazione_internal = DATA_DUMMY
                        End Try
                        ' If the box already holds exactly this text, as on a second load of the
                        ' same row, setting it again raises no TextChanged and so no
                        ' ValoriModificati.
                        TextBoxDescrizioneProblema.Text = DescrizioneTipoProblema_internal
                    Else
                        ' If the key matches no row, the level-3 fields, GUIDs included, keep
                        ' whatever they held before.
                        SwErroreCaricamentoDati_internal = True
                        StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
                    End If
                    .Close()
                End With
            End If
        End If
        LetturaConnection.Close()

        Return Not SwErroreCaricamentoDati_internal

    End Function

    ''' <summary>
    ''' Puts the placeholder description of a new type in the box. The assignment raises
    ''' ValoriModificati.
    ''' </summary>
    Public Sub DisattivaControlliPerCreazioneOggetto()

        TextBoxDescrizioneProblema.Text = My.Resources.Nuovo_tipo_di_problema

        Select Case TipoAzioneControllo_internal
            Case TipoAzioneControllo.CREA_LIVELLO_1
            Case TipoAzioneControllo.CREA_LIVELLO_2
            Case TipoAzioneControllo.CREA_LIVELLO_3
        End Select

    End Sub

    ''' <summary>
    ''' Used only when creating a level-2 child. It reads, from the parent level-1 row, the 17
    ''' inherited flags that the new child will show, at positions 0-16 in the same order as the
    ''' Ereditato reads in CaricaDatiTipoProblema2. The function arguments are identical to the
    ''' inherited columns of that query, so a new child starts from the values an existing child of
    ''' the same parent would display.
    ''' </summary>
    Public Function CaricaDatiEreditatiDaTipoProblema1() As Boolean

        Dim IdxCampo As Integer = 0
        Dim LetturaConnection As SqlConnection
        Dim Cmd As SqlCommand
        Dim RsLetto As SqlDataReader = Nothing

        Dim SQLWHERE As String = ""

        ' Same connection and error steps as the row loaders. Only the select list and the reads
        ' differ.
        LetturaConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            LetturaConnection.Open()

        Catch Ex As Exception

            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = Ex.Message

        End Try

        ' Skipped if an earlier step of this load has already failed.
        If SwErroreCaricamentoDati_internal = False Then

            'Tipo problema
            SQLWHERE = "select"
            ' The function order must match the Ereditato reads below: three external values, four
            ' internal values, then ten general-tab values.
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerUtilizzoSenzaFornitoreEContratto(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaIlTicketRichiedeApprovazioneEsplicita(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaSelfService(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioni(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaSelfService(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerOggettiHardware(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaSelfService(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoProblema1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000')"
            ' Read from the parent's own row in TipiProblema1, so the functions receive that row's
            ' organisation and level-1 key.
            SQLWHERE += " from TipiProblema1"
            SQLWHERE += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLWHERE += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            Cmd = New SqlCommand(SQLWHERE, LetturaConnection)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            ' The parent key is SIDTipoProblema1_internal, which CaricaDati set from the caller's
            ' level-1 key.
            Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
            Try
                RsLetto = Cmd.ExecuteReader()
            Catch Ex As Exception

                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = Ex.Message

            End Try

            If SwErroreCaricamentoDati_internal = False Then
                'Carica anagrafica
                With RsLetto
                    If .HasRows Then
                        .Read()
                        IdxCampo = 0
                        ' If the parent row is missing, these fields keep their True initialisers.
                        ' CaricaDati still passes them on to the sub-panels, because it does not
                        ' check this function's return value.
                        SwUtilizzabileSenzaFornitoreEContrattoEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwUtilizzabileConFornitoreEContrattoEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Internal-support values at 3-6.
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwIlTicketRichiedeApprovazioneEsplicitaEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' General-tab values from position 7: enterprise services 7-9,
                        ' workstations 10-13, hardware objects 14-16.
                        SwAutorizzatoPerServiziEnterpriseEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniOggettiHardwareContenutiEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniConsentiAperturaSelfServiceEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniConsentiAperturaAllUsersEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        ' Position 16, the last column. The cursor is not advanced after it.
                        SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsersEreditato_internal = .GetBoolean(IdxCampo)
                    Else
                        ' A missing parent is reported with the same missing-object message as a
                        ' missing row during modification.
                        SwErroreCaricamentoDati_internal = True
                        StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
                    End If
                    .Close()
                End With
            End If
        End If
        LetturaConnection.Close()

        ' Also False when an earlier step of the same load failed, because the flag is shared.
        Return Not SwErroreCaricamentoDati_internal

    End Function

    ''' <summary>
    ''' Used only when creating a level-3 child. It evaluates, on the parent level-2 row, the same
    ''' 17 inheritance functions with the same arguments as the inherited columns of
    ''' CaricaDatiTipoProblema3, at positions 0-16.
    ''' </summary>
    Public Function CaricaDatiEreditatiDaTipoProblema2() As Boolean

        Dim IdxCampo As Integer = 0
        Dim LetturaConnection As SqlConnection
        Dim Cmd As SqlCommand
        Dim RsLetto As SqlDataReader = Nothing

        Dim SQLWHERE As String = ""

        ' Same connection and error steps as the other load functions.
        LetturaConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            LetturaConnection.Open()

        Catch Ex As Exception

            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = Ex.Message

        End Try

        If SwErroreCaricamentoDati_internal = False Then

            'Tipo problema
            SQLWHERE = "select"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerUtilizzoSenzaFornitoreEContratto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerUtilizzoConFornitoreEContratto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerFornitoreEContrattoPredefinitiSuOggetto(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaIlTicketRichiedeApprovazioneEsplicita(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerServiziEnterprise(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaSelfService(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerServiziEnterpriseConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioni(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioniOggettiHardwareContenuti(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaSelfService(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerPostazioniConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerOggettiHardware(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaSelfService(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000'),"
            SQLWHERE += "   dbo.FNTipoProblemaAutorizzazionePerOggettiHardwareConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, '00000000-0000-0000-0000-000000000000')"
            ' Read from the parent row in TipiProblema2, found by organisation, level-1 key and
            ' level-2 key.
            SQLWHERE += " from TipiProblema2"
            SQLWHERE += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLWHERE += "   and SIDTipoProblema1 = @SIDTipoProblema1"
            SQLWHERE += "   and SIDTipoProblema2 = @SIDTipoProblema2"
            Cmd = New SqlCommand(SQLWHERE, LetturaConnection)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
            Cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_internal)
            Try
                RsLetto = Cmd.ExecuteReader()
            Catch Ex As Exception

                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = Ex.Message

            End Try

            If SwErroreCaricamentoDati_internal = False Then
                'Carica anagrafica
                With RsLetto
                    If .HasRows Then
                        .Read()
                        IdxCampo = 0
                        ' As in the level-1 version, positions 0-2 are external, 3-6 internal and
                        ' 7-16 general tab.
                        SwUtilizzabileSenzaFornitoreEContrattoEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwUtilizzabileConFornitoreEContrattoEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaFornitoreEContrattoPredefinitiSuOggettoEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazioneEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusuraEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwIlTicketRichiedeApprovazioneEsplicitaEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazioneEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfServiceEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsersEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniOggettiHardwareContenutiEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniConsentiAperturaSelfServiceEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerPostazioniConsentiAperturaAllUsersEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfServiceEreditato_internal = .GetBoolean(IdxCampo)
                        IdxCampo += 1
                        SwAutorizzatoPerOggettiHardwareConsentiAperturaAllUsersEreditato_internal = .GetBoolean(IdxCampo)
                    Else
                        ' A missing level-2 parent is reported with the missing-object message.
                        SwErroreCaricamentoDati_internal = True
                        StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
                    End If
                    .Close()
                End With
            End If
        End If
        LetturaConnection.Close()

        Return Not SwErroreCaricamentoDati_internal

    End Function

    ''' <summary>
    ''' Writes the current panel values through the stored procedure of the level chosen in
    ''' CaricaDati; creation and modification of a level share the same procedure. Every value is
    ''' read from the sub-panels at this moment, not from the fields filled at load time, and the
    ''' description and notes are trimmed before sending.
    ''' </summary>
    Public Function SPTipoProblemaCreaOModifica() As Boolean
        ' The action stored by CaricaDati decides the level, and creation and modification of one
        ' level fall into the same case. For any other action no procedure is called, and the
        ' check below reads whatever ErroreProcedura already holds.
        Select Case TipoAzioneControllo_internal
            ' Levels 1 and 2 send no default supplier or support group, because their tables do
            ' not hold them.
            Case TipoAzioneControllo.CREA_LIVELLO_1, TipoAzioneControllo.MODIFICA_LIVELLO_1
                ' Only the level-1 key is sent. The flags follow in the order external support,
                ' internal support, general tab, with the notes last.
                LogiXSP_internal.SPTipoProblema1CreaOModifica(NomeServer_internal, _
                                                              NomeDatabase_internal, _
                                                              False, _
                                                              SIDOrganizzazione_internal, _
                                                              SIDTipoProblema1_internal, _
                                                              TextBoxDescrizioneProblema.Text.Trim, _
                                                              False, _
                                                              Me.ControlloSupportoEsterno350.SwUtilizzabileSenzaFornitoreEContratto, _
                                                              Me.ControlloSupportoEsterno350.SwUtilizzabileConFornitoreEContratto, _
                                                              Me.ControlloSupportoEsterno350.SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto, _
                                                              Me.ControlloSupportoInterno350.SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione, _
                                                              Me.ControlloSupportoInterno350.SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura, _
                                                              Me.ControlloSupportoInterno350.SwIlTicketRichiedeApprovazioneEsplicita, _
                                                              Me.ControlloSupportoInterno350.SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerServiziEnterprise, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerPostazioni, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerPostazioniOggettiHardwareContenuti, _
                                                              False, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerPostazioniConsentiAperturaSelfService, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerOggettiHardware, _
                                                              False, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService, _
                                                              ControlloNote350.NoteProblema.Trim)
            ' Same argument list as level 1, with SIDTipoProblema2 added after the level-1 key.
            Case TipoAzioneControllo.CREA_LIVELLO_2, TipoAzioneControllo.MODIFICA_LIVELLO_2
                LogiXSP_internal.SPTipoProblema2CreaOModifica(NomeServer_internal, _
                                                              NomeDatabase_internal, _
                                                              False, _
                                                              SIDOrganizzazione_internal, _
                                                              SIDTipoProblema1_internal, _
                                                              SIDTipoProblema2_internal, _
                                                              TextBoxDescrizioneProblema.Text.Trim, _
                                                              False, _
                                                              Me.ControlloSupportoEsterno350.SwUtilizzabileSenzaFornitoreEContratto, _
                                                              Me.ControlloSupportoEsterno350.SwUtilizzabileConFornitoreEContratto, _
                                                              Me.ControlloSupportoEsterno350.SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto, _
                                                              Me.ControlloSupportoInterno350.SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione, _
                                                              Me.ControlloSupportoInterno350.SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura, _
                                                              Me.ControlloSupportoInterno350.SwIlTicketRichiedeApprovazioneEsplicita, _
                                                              Me.ControlloSupportoInterno350.SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerServiziEnterprise, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerPostazioni, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerPostazioniOggettiHardwareContenuti, _
                                                              False, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerPostazioniConsentiAperturaSelfService, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerOggettiHardware, _
                                                              False, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService, _
                                                              ControlloNote350.NoteProblema.Trim)
            ' Only level 3 sends the default supplier, contract, priority and coverage and the
            ' default support group, matching the only level whose load reads them.
            Case TipoAzioneControllo.CREA_LIVELLO_3, TipoAzioneControllo.MODIFICA_LIVELLO_3
                ' Adds SIDTipoProblema3 after the level-2 key. It also inserts the supplier
                ' selection flag and four GUIDs after the external flags, and the group selection
                ' flag and three GUIDs after the internal flags.
                LogiXSP_internal.SPTipoProblema3CreaOModifica(NomeServer_internal, _
                                                              NomeDatabase_internal, _
                                                              False, _
                                                              SIDOrganizzazione_internal, _
                                                              SIDTipoProblema1_internal, _
                                                              SIDTipoProblema2_internal, _
                                                              SIDTipoProblema3_internal, _
                                                              TextBoxDescrizioneProblema.Text.Trim, _
                                                              False, _
                                                              Me.ControlloSupportoEsterno350.SwUtilizzabileSenzaFornitoreEContratto, _
                                                              Me.ControlloSupportoEsterno350.SwUtilizzabileConFornitoreEContratto, _
                                                              Me.ControlloSupportoEsterno350.SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto, _
                                                              Me.ControlloSupportoEsterno350.SwSelezionaFornitoreEContrattoPredefinitiSuOggettoPerAperturaChiamata, _
                                                              Me.ControlloSupportoEsterno350.SIDFornitoreSupportoPredefinitoAperturaChiamata, _
                                                              Me.ControlloSupportoEsterno350.SIDContrattoPredefinitoAperturaChiamata, _
                                                              Me.ControlloSupportoEsterno350.SIDPrioritàPredefinitoAperturaChiamata, _
                                                              Me.ControlloSupportoEsterno350.SIDCoperturaPredefinitoAperturaChiamata, _
                                                              Me.ControlloSupportoInterno350.SwAutorizzaGruppoSupportoPredefinitoSuOggettoAAssegnazione, _
                                                              Me.ControlloSupportoInterno350.SwAutorizzaGruppoSupportoPredefinitoSuOggettoAChiusura, _
                                                              Me.ControlloSupportoInterno350.SwIlTicketRichiedeApprovazioneEsplicita, _
                                                              Me.ControlloSupportoInterno350.SwAutorizzaGruppoSupportoPredefinitoSuOggettoAApprovazione, _
                                                              Me.ControlloSupportoInterno350.SwSelezionaGruppoSupportoPredefinitoSuOggettoPerAperturaChiamata, _
                                                              Me.ControlloSupportoInterno350.SIDTipoGruppoSupporto1PredefinitoAperturaChiamata, _
                                                              Me.ControlloSupportoInterno350.SIDTipoGruppoSupporto2PredefinitoAperturaChiamata, _
                                                              Me.ControlloSupportoInterno350.SIDGruppoSupportoPredefinitoAperturaChiamata, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerServiziEnterprise, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerServiziEnterpriseConsentiAperturaAllUsers, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerServiziEnterpriseConsentiAperturaSelfService, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerPostazioni, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerPostazioniOggettiHardwareContenuti, _
                                                              False, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerPostazioniConsentiAperturaSelfService, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerOggettiHardware, _
                                                              False, _
                                                              Me.ControlloGenerale350.SwAutorizzatoPerOggettiHardwareConsentiAperturaSelfService, _
                                                              ControlloNote350.NoteProblema.Trim)
        End Select

        ' On failure the error is shown and False is returned. DescrizioneTipoProblema keeps its
        ' previous value, and ValoriSalvati is not raised.
        If LogiXSP_internal.ErroreProcedura Then
            ' The error is shown to the user here. Callers get only the False result, with no
            ' message.
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' The public description changes only after a successful save. Text typed but not
            ' saved never reaches DescrizioneTipoProblema.
            DescrizioneTipoProblema_internal = Trim(TextBoxDescrizioneProblema.Text)
            ' Raised after DescrizioneTipoProblema has been updated, so handlers already see the
            ' saved description.
            RaiseEvent ValoriSalvati()
        End If

        ' Read again after the ValoriSalvati handlers have run, from the same SP instance that has
        ' just run the procedure.
        Return Not LogiXSP_internal.ErroreProcedura

    End Function

#End Region

#Region " Gestore evento TextChanged descrizione problema"

    ''' <summary>
    ''' This handler is not gated by the loading flag. Programmatic assignments during CaricaDati,
    ''' the placeholder text on creation and the description read from the database all raise
    ''' ValoriModificati.
    ''' </summary>
    Private Sub TextBoxDescrizioneProblema_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneProblema.TextChanged
        ' Raised once for each change of text, whether typed or assigned in code.
        RaiseEvent ValoriModificati()
    End Sub

#End Region

#Region " Gestore eventi controllo Generale"
    Private Sub ControlloGenerale350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloGenerale350.Load
    End Sub
    ''' <summary>
    ''' Sub-panel changes are forwarded only after CaricaDati has finished, so filling the panels
    ''' does not mark the type as modified.
    ''' </summary>
    Private Sub ControlloGenerale350_ValoriModificati() Handles ControlloGenerale350.ValoriModificati
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub
#End Region

#Region " Gestore eventi controllo Supporto esterno"
    Private Sub ControlloSupportoEsterno350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloSupportoEsterno350.Load
    End Sub
    ''' <summary>
    ''' Same gate as for the general panel. Only the general, external-support and internal-support
    ''' panels have ValoriModificati handlers in this class, so changes reported by the other
    ''' sub-panels do not reach the container through it.
    ''' </summary>
    Private Sub ControlloSupportoEsterno350_ValoriModificati() Handles ControlloSupportoEsterno350.ValoriModificati
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub
#End Region

#Region " Gestore eventi controllo Supporto interno"
    Private Sub ControlloSupportoInterno350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloSupportoInterno350.Load
    End Sub
    ''' <summary>
    ''' Same gate. A change raised while CaricaDati is still running is dropped, not queued for
    ''' later.
    ''' </summary>
    Private Sub ControlloSupportoInterno350_ValoriModificati() Handles ControlloSupportoInterno350.ValoriModificati
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub
#End Region

#Region " Gestore evento cambiamento controllo da visualizzare"
    ''' <summary>
    ''' Exactly one sub-panel, or the two solution sub-panels together, gets its render flag set for
    ''' the tab just selected. The flags of the others are cleared first.
    ''' </summary>
    Private Sub TabControlTipoProblema_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControlTipoProblema.Selected

        'Permette di riposizionare i controlli qualora questi siano stati ridimensionati
        Me.NascondiSottocontrolli()
        ' The wait cursor covers only the render-flag setters below, so any work those setters
        ' start runs inside this window.
        Me.Cursor = Cursors.WaitCursor

        ' Pages are matched by their designer Name in upper case, not by Text. GlobalizzaControlli
        ' can therefore change the captions freely, but renaming a TabPage without changing its
        ' constant leaves that page's sub-panel without its render flag.
        Select Case e.TabPage.Name.ToUpper
            ' Each case sets one render flag, except the solution page, which sets two.
            Case TAB_PAGE_GENERALE
                ControlloGenerale350.ControlloDaRenderizzare = True
            Case TAB_PAGE_SUPPORTO_INTERNO
                ControlloSupportoInterno350.ControlloDaRenderizzare = True
            Case TAB_PAGE_SUPPORTO_ESTERNO
                ControlloSupportoEsterno350.ControlloDaRenderizzare = True
            Case TAB_PAGE_TIPI_SOSPENSIONE
                ControlloTipiSospensione350.ControlloDaRenderizzare = True
            ' The solution page holds a nested tab control, so both of its sub-panels are flagged
            ' together.
            Case TAB_PAGE_TIPI_SOLUZIONE
                ControlloTipiSoluzioneAutorizzatiChiusura350.ControlloDaRenderizzare = True
                ControlloTipiSoluzioneAutorizzatiDisapprovazione350.ControlloDaRenderizzare = True
            Case TAB_PAGE_DOCUMENTI
                ControlloDocumenti350.ControlloDaRenderizzare = True
            Case TAB_PAGE_NOTE
                ControlloNote350.ControlloDaRenderizzare = True
        End Select

        ' An unmatched page name leaves every render flag cleared. The cursor is restored in
        ' either case.
        Me.Cursor = Cursors.Default

    End Sub
#End Region

    ''' <summary>
    ''' Clears the render flag of the sub-panels listed, so that TabControlTipoProblema_Selected can
    ''' switch on just the ones for the page in view.
    ''' </summary>
    Sub NascondiSottocontrolli()
        ' Clears all eight sub-panels that TabControlTipoProblema_Selected can flag, so after a
        ' switch only the panels of the selected page are flagged. The method has no access
        ' modifier, so it is Public.
        ControlloGenerale350.ControlloDaRenderizzare = False
        ControlloSupportoInterno350.ControlloDaRenderizzare = False
        ControlloSupportoEsterno350.ControlloDaRenderizzare = False
        ControlloTipiSospensione350.ControlloDaRenderizzare = False
        ControlloTipiSoluzioneAutorizzatiChiusura350.ControlloDaRenderizzare = False
        ControlloTipiSoluzioneAutorizzatiDisapprovazione350.ControlloDaRenderizzare = False
        ControlloDocumenti350.ControlloDaRenderizzare = False
        ControlloNote350.ControlloDaRenderizzare = False
    End Sub

#End Region

End Class
