' Shows one ticket for editing and saves it. CaricaDati stores the connection settings and the
' four-part ticket key, reads the status, loads one row of ticket data into private fields, and
' hands those fields to each embedded subcontrol. The tab-selection handlers set
' SwControlloVisibile only for the subcontrol of the page in view. Events from the subcontrols are
' passed upward: edits set the modified flag and raise ValoriModificati, a status change is stored
' and sent to every subcontrol, and changes to a note list mark the notes subcontrol for refresh.
' SPChiamataModifica collects the current values from the subcontrols, sends them to a stored
' procedure, then rereads the ticket and re-renders all subcontrols. Saving, printing and the log
' dialogs rely on the fields that CaricaDati fills, so CaricaDati must run first.
Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa

''' <summary>
''' SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal and
''' NumeroChiamata_internal together identify the ticket. Every query, subcontrol load,
''' stored-procedure call and dialog below receives all four.
''' </summary>
Public Class ModificaChiamata350

#Region " Dichiarazioni di variabili "
    ''' <summary>
    ''' Raised right after SwOggettoModificato_internal is set to True, each time any subcontrol
    ''' reports an edit, so the host learns that there are unsaved changes.
    ''' </summary>
    Public Event ValoriModificati()

    ''' <summary>
    ''' Raised at the end of a successful SPChiamataModifica, after the row has been reread and the
    ''' subcontrols re-rendered. The suspension and closure status handlers also raise it, after
    ''' reloading the subcontrols.
    ''' </summary>
    Public Event ValoriSalvati()

    ''' <summary>
    ''' Raised by the status handlers of the header, internal support, suspension, closure,
    ''' evaluation and links subcontrols. Each one first stores the new status in
    ''' StatusChiamata_internal and sends it to all subcontrols.
    ''' </summary>
    Public Event CambiaStatoChiamata(ByVal StatoChiamata As StatusChiamata)

    ''' <summary>
    ''' Raised by SPChiamataModifica just before the stored-procedure call, and passed on whenever a
    ''' subcontrol raises its own. The passing handlers call Application.DoEvents first, so queued
    ''' window messages are processed before the event reaches the host.
    ''' </summary>
    Public Event MostraClessidra()

    ''' <summary>
    ''' Counterpart of MostraClessidra. SPChiamataModifica raises it as soon as the stored procedure
    ''' returns, before checking the outcome, so the indicator is hidden on both success and
    ''' failure.
    ''' </summary>
    Public Event NascondiClessidra()

    ''' <summary>
    ''' Guards InizializzaControllo so that its body runs once per instance. After that, the server,
    ''' database and timeout from the first CaricaDati call stay in force, even if later calls pass
    ''' other values.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Tab page names are upper-cased before being compared with these constants, so each constant
    ''' must equal the upper-case form of a designer page name. A name that matches nothing falls
    ''' through the Select Case, and all subcontrols of that tab control stay hidden.
    ''' </summary>
    Private Const TAB_PAGE_TIPO_PROBLEMA As String = "TABPAGETIPOPROBLEMA"
    Private Const TAB_PAGE_CONTATTO As String = "TABPAGECONTATTO"
    ''' <summary>
    ''' The principal and alternative names are the two sub-pages handled by
    ''' TabControlContatto_Selected. TAB_PAGE_CONTATTO is the outer page handled by the call tab.
    ''' </summary>
    Private Const TAB_PAGE_CONTATTO_PRINCIPALE As String = "TABPAGECONTATTOPRINCIPALE"
    Private Const TAB_PAGE_CONTATTO_ALTERNATIVO As String = "TABPAGECONTATTOALTERNATIVO"
    Private Const TAB_PAGE_SUPPORTO_INTERNO As String = "TABPAGESUPPORTOINTERNO"
    Private Const TAB_PAGE_SUPPORTO_ESTERNO As String = "TABPAGESUPPORTOESTERNO"
    Private Const TAB_PAGE_SOSPENSIONE As String = "TABPAGESOSPENSIONE"
    Private Const TAB_PAGE_CHIUSURA As String = "TABPAGECHIUSURA"
    Private Const TAB_PAGE_VALUTAZIONE As String = "TABPAGEVALUTAZIONE"
    ''' <summary>
    ''' TAB_PAGE_ALTRI is matched in the call tab handler. The six names after it are matched in
    ''' TabControlAltri_Selected, and TAB_PAGE_WORKINFO is also matched in the call tab handler.
    ''' </summary>
    Private Const TAB_PAGE_ALTRI As String = "TABPAGEALTRI"
    Private Const TAB_PAGE_SERVIZI_ACCESSORI As String = "TABPAGESERVIZIACCESSORI"
    Private Const TAB_PAGE_FLAG As String = "TABPAGEFLAG"
    Private Const TAB_PAGE_DOCUMENTI As String = "TABPAGEDOCUMENTI"
    Private Const TAB_PAGE_CONDIVISIONI As String = "TABPAGECONDIVISIONI"
    ''' <summary>
    ''' Because this name appears in both Select Case blocks, the notes subcontrol is flagged
    ''' visible by whichever tab control reports a page with this name.
    ''' </summary>
    Private Const TAB_PAGE_WORKINFO As String = "TABPAGEWORKINFO"
    Private Const TAB_PAGE_COLLEGAMENTI_TRA_CHIAMATE As String = "TABPAGECOLLEGAMENTITRACHIAMATE"

    ''' <summary>
    ''' Set to True by every ValoriModificati handler and exposed through OggettoModificato. No
    ''' method here clears it, not even after a successful save, so only a caller using the property
    ''' setter can reset it.
    ''' </summary>
    Private SwOggettoModificato_internal As Boolean = False
    Private FinestraInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' Captured once by InizializzaControllo. Reused by every later query, subcontrol load, dialog
    ''' and stored-procedure call in this class.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private SIDOrganizzazione_internal As Guid
    Private SIDTipoChiamata_internal As Guid
    Private AnnoRiferimento_internal As Short
    Private NumeroChiamata_internal As Integer
    ''' <summary>
    ''' Current ticket status. It is first read in CaricaDati, then replaced by each status handler,
    ''' and by SPChiamataModifica when FNTicketStatus returns a different value. It is passed to
    ''' every subcontrol when data is loaded.
    ''' </summary>
    Private StatusChiamata_internal As StatusChiamata
    ''' <summary>
    ''' The fields from DataApertura_internal through SIDTipoSoluzione3_internal mirror one row read
    ''' by LeggiDatiChiamata, in select-list order. If the query returns no row, they keep whatever
    ''' values they held before.
    ''' </summary>
    Private DataApertura_internal As DateTime
    Private LoginOperatoreApertura_internal As String
    ''' <summary>
    ''' Read as a tinyint with GetByte and converted to TipoOggettoChiamata. StampaSchedaTicket uses
    ''' it to pick the print-module type, and it goes to the problem-type and support subcontrols.
    ''' </summary>
    Private TipoOggetto_internal As TipoOggettoChiamata
    Private SIDOggetto_internal As Guid
    ''' <summary>
    ''' Compared with GUID_NULLO. A non-null value selects the principal contact page and a null one
    ''' the alternative page, both when data is loaded and each time the contact tab is entered.
    ''' </summary>
    Private SIDPostazioneContatto_internal As Guid
    Private NomeContattoAlternativo_internal As String
    Private TelefonoContattoAlternativo_internal As String
    Private EMailContattoAlternativo_internal As String
    Private IndirizzoContattoAlternativo_internal As String
    Private NoteContattoAlternativo_internal As String
    ''' <summary>
    ''' The three problem-type SIDs travel as a set. They are loaded together from the row and
    ''' passed together to the problem-type, support, suspension, closure and links subcontrols.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid
    Private SIDTipoProblema2_internal As Guid
    Private SIDTipoProblema3_internal As Guid
    Private TitoloProblema_internal As String
    Private NoteProblema_internal As String
    Private SIDFornitoreSupporto_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDPriorità_internal As Guid
    Private SIDCopertura_internal As Guid
    Private SIDTipoGruppoSupporto1_internal As Guid
    Private SIDTipoGruppoSupporto2_internal As Guid
    Private SIDGruppoSupporto_internal As Guid
    Private SIDSospensione_internal As Guid
    Private DataSospensione_internal As DateTime
    Private CodiceChiamataEsterna_internal As String
    Private DataScadenzaAttività_internal As DateTime
    ''' <summary>
    ''' Completion percentage, read from a tinyint column and passed to the closure subcontrol. On
    ''' save, the value is taken back from ControlloChiusura.PercentualeCompletamento.
    ''' </summary>
    Private PercentualeCompletamento_internal As Byte
    ''' <summary>
    ''' Three flag slots, each a SID with its note. They go to ControlloTipiFlag in the order 1, 2,
    ''' 3 and are read back from it in the same order on save.
    ''' </summary>
    Private SIDFlag1_internal As Guid
    Private NoteFlag1_internal As String
    Private SIDFlag2_internal As Guid
    Private NoteFlag2_internal As String
    Private SIDFlag3_internal As Guid
    Private NoteFlag3_internal As String
    Private SIDTipoSoluzione1_internal As Guid
    Private SIDTipoSoluzione2_internal As Guid
    Private SIDTipoSoluzione3_internal As Guid
    ''' <summary>
    ''' Four query texts share one select list and key filter but read from different sources: the
    ''' history table and two views. LeggiDatiChiamata tries the sources in that order.
    ''' </summary>
    Private StringaQuerySQL_internal As String
    Private StringaQuerySQLFallBackApertePiùMie_internal As String
    Private StringaQuerySQLFallBackSoloMie_internal As String
    Private StringaQuerySQLFallBackChiuse_internal As String
    Private ChiaviRegistro_internal As New ChiaviRegistro
    ''' <summary>
    ''' Stored-procedure helper created with the timeout. It supplies the connection string for
    ''' LeggiDatiChiamata. After a save, this class checks its ErroreProcedura, DescrizioneErrore
    ''' and CodiceErroreProcedura.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
#End Region

    ''' <summary>
    ''' Does its work only on the first call. It creates the helper objects from the timeout, stores
    ''' the connection settings and flags the header and problem-type subcontrols visible. Later
    ''' calls return at once, whatever arguments they carry.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDataBase As String, _
                                     ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato_internal = False Then
            ' The flag is set before the work starts, so the body is not repeated even if a line
            ' below throws.
            SwControlloInizializzato_internal = True

            'procedo con l'inizializzazione del controllo
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ChiaviRegistro_internal = New ChiaviRegistro
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

            'salvataggio dei parametri ricevuti
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDataBase
            ConnectionTimeOut_internal = ConnectionTimeOut

            'riabilito il rendering grafico dei controlli
            Me.ControlloIntestazioneChiamata.SwControlloVisibile = True
            Me.ControlloTipoProblema.SwControlloVisibile = True
        End If
    End Sub

    ''' <summary>
    ''' Returns the visibility flags to the starting layout. The three hide routines clear every
    ''' page subcontrol, then only the header and the problem-type subcontrol are flagged visible
    ''' again, the same pair InizializzaControllo shows.
    ''' </summary>
    Public Sub ResettaControlli()

        'passo 1: nascondo tutti i controlli
        NascondiTuttiIControlliTabPageChiamata()
        NascondiTuttiIControlliTabPageContatto()
        NascondiTuttiIControlliTabPageAltri()

        'passo 2: mostro i controlli che stanno sempre visibili
        Me.ControlloIntestazioneChiamata.SwControlloVisibile = True
        Me.ControlloTipoProblema.SwControlloVisibile = True
    End Sub

    ''' <summary>
    ''' Loads a ticket, and the order of steps matters. InizializzaControllo must create
    ''' ModuliComuni_internal before StatusChiamata350 uses it. The key fields must be set before
    ''' LeggiDatiChiamata builds its query text from them. The row fields must be filled before
    ''' CaricaDatiSottocontrolli passes them on. The server and database arguments go straight to
    ''' StatusChiamata350, while the later steps use the values stored at first initialisation.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Short, _
                          ByVal SIDOrganizzazione As Guid, _
                          ByVal SIDTipoChiamata As Guid, _
                          ByVal AnnoRiferimento As Short, _
                          ByVal NumeroChiamata As Integer)

        'inizializza il controllo
        Me.InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        'salvataggio dei parametri ricevuti
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata

        'Leggo lo status della chiamata
        StatusChiamata_internal = ModuliComuni_internal.StatusChiamata350( _
            NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoChiamata, _
            AnnoRiferimento, NumeroChiamata)

        'Leggo i dati principali della chiamata
        Call LeggiDatiChiamata()

        'carico su ogni pagina le informazioni necessarie.
        Call CaricaDatiSottocontrolli()
    End Sub

    ''' <summary>
    ''' Handles this control's Load event. It sets the localised captions first, then the tab order.
    ''' </summary>
    Private Sub ModificaChiamata_Load( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs _
        ) Handles MyBase.Load

        'FORM LOADED
        'setto i tabindex correttamente
        '------------------------------------

        Call GlobalizzaControlli()

        ' Each control takes the running counter, which is then incremented. This gives 0 to the
        ' header, 1 to the objectives subcontrol, 2 to the call tab control and so on, ending with
        ' 18 for ControlloServiziAccessori. Inserting a control anywhere shifts every later
        ' control by one.
        Dim TabIndex As Integer = 0
        ControlloIntestazioneChiamata.TabIndex = TabIndex
        TabIndex += 1
        ControlloObiettiviChiamata.TabIndex = TabIndex
        TabIndex += 1
        TabControlChiamata.TabIndex = TabIndex
        TabIndex += 1
        ControlloTipoProblema.TabIndex = TabIndex
        TabIndex += 1
        TabControlContatto.TabIndex = TabIndex
        TabIndex += 1
        ControlloContattoPrincipaleChiamata.TabIndex = TabIndex
        TabIndex += 1
        ControlloContattoAlternativoChiamata.TabIndex = TabIndex
        TabIndex += 1
        ControlloSupportoInterno.TabIndex = TabIndex
        TabIndex += 1
        ControlloSupportoEsterno.TabIndex = TabIndex
        TabIndex += 1
        ControlloSospensione.TabIndex = TabIndex
        TabIndex += 1
        ControlloChiusura.TabIndex = TabIndex
        TabIndex += 1
        ControlloValutazione.TabIndex = TabIndex
        TabIndex += 1
        ControlloWorkinfo.TabIndex = TabIndex
        TabIndex += 1
        ' The second tab control gets 13, after the call-tab subcontrols and the notes subcontrol.
        ' Its pages' subcontrols follow from 14 to 18.
        TabControlAltri.TabIndex = TabIndex
        TabIndex += 1
        ControlloDocumenti.TabIndex = TabIndex
        TabIndex += 1
        ControlloCondivisioni.TabIndex = TabIndex
        TabIndex += 1
        ControlloTipiFlag.TabIndex = TabIndex
        TabIndex += 1
        ControlloCollegamenti.TabIndex = TabIndex
        TabIndex += 1
        ControlloServiziAccessori.TabIndex = TabIndex
    End Sub

    ''' <summary>
    ''' Sets each tab caption from the project resource strings, so the text follows the current UI
    ''' culture. The notes page uses the Note string.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        Me.TabPageContatto.Text = My.Resources.Contatto
        Me.TabPageContattoPrincipale.Text = My.Resources.Contatto_principale
        Me.TabPageContattoAlternativo.Text = My.Resources.Contatto_alternativo

        Me.TabPageTipoProblema.Text = My.Resources.Tipo_problema

        Me.TabPageSupportoInterno.Text = My.Resources.Supporto_interno
        Me.TabPageSupportoEsterno.Text = My.Resources.Supporto_esterno
        Me.TabPageSospensione.Text = My.Resources.Sospensione
        Me.TabPageChiusura.Text = My.Resources.Chiusura
        Me.TabPageValutazione.Text = My.Resources.Valutazione
        Me.TabPageWorkinfo.Text = My.Resources.Note

        Me.TabPageAltri.Text = My.Resources.Altri
        Me.TabPageServiziAccessori.Text = My.Resources.Servizi_aggiuntivi
        Me.TabPageFlag.Text = My.Resources.Flag
        Me.TabPageDocumenti.Text = My.Resources.Documenti
        Me.TabPageCondivisioni.Text = My.Resources.Condivisioni
        Me.TabPageCollegamentiTraChiamate.Text = My.Resources.Collegamenti

    End Sub

    ''' <summary>
    ''' Lets the operator pick a print layout and, on confirmation, shows a preview of this ticket.
    ''' The layout type depends only on TipoOggetto_internal. Postazione gives
    ''' MODULO_STAMPA_TICKET_POSTAZIONE. OGGETTO_PREDEFINITO_O_NESSUNO and Contratto both give
    ''' MODULO_STAMPA_TICKET_GENERICO. If the choice dialog returns False, nothing else happens.
    ''' </summary>
    Public Sub StampaSchedaTicket()
        Dim FormScelta As New FormSceltaModuloStampa350
        Dim GuidModuloStampa As Guid = GUID_NULLO
        Dim GuidCategoriaModuloStampa As Guid = GUID_NULLO
        Dim NomeAziendaRicevente As String = ""
        Dim TipoModulo As TipoModulo = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE

        ' The module lookup starts from the organisation SID with a null category. Both values,
        ' and NomeAziendaRicevente, go first to the choice dialog and then to the preview.
        GuidModuloStampa = Me.SIDOrganizzazione_internal
        GuidCategoriaModuloStampa = GUID_NULLO

        Select Case Me.TipoOggetto_internal
            Case TipoOggettoChiamata.Postazione
                TipoModulo = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE
            Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                TipoModulo = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
            Case TipoOggettoChiamata.Contratto
                TipoModulo = TipoModulo.MODULO_STAMPA_TICKET_GENERICO
            ' Every other object type, including values not listed above, uses the hardware-object
            ' module, which is also the initial value.
            Case Else
                TipoModulo = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
        End Select

        'verifico se ci sono moduli di stampa associati alla categoria
        If FormScelta.ShowDialogConDati( _
            Me.NomeServer_internal, _
            Me.NomeDataBase_internal, _
            Me.ConnectionTimeOut_internal, _
            GuidModuloStampa, _
            GuidCategoriaModuloStampa, _
            NomeAziendaRicevente, _
            TipoModulo) Then

            'CASO: ho selezionato e confermato
            'visualizzo l'anteprima a video

            Dim FormAnteprima As New FormAnteprimaDiStampa
            ' The preview receives the connection settings, the full ticket key and the object
            ' type, so it shows meaningful data only after CaricaDati has filled them.
            FormAnteprima.ShowDialogConDatiPerModuloChiamata( _
                Me.NomeServer_internal, _
                Me.NomeDataBase_internal, _
                Me.ConnectionTimeOut_internal, _
                New System.Version(3, 5, 0), _
                GuidModuloStampa, _
                GuidCategoriaModuloStampa, _
                NomeAziendaRicevente, _
                Me.SIDOrganizzazione_internal, _
                Me.SIDTipoChiamata_internal, _
                Me.AnnoRiferimento_internal, _
                Me.NumeroChiamata_internal, _
                Me.TipoOggetto_internal)
        End If

    End Sub

    ''' <summary>
    ''' Builds the main query on StoricoChiamate by writing the key values into the text. The two
    ''' Guids are quoted and the year and number are bare, so ticket number 15 adds "and
    ''' NumeroChiamata = 15". The operator columns pass through suser_sname, which turns a stored
    ''' login SID into a login name.
    ''' </summary>
    Private Sub InizializzaStringaQuerySQL()
        ' This column order fixes the positions used by LeggiDatiChiamata: DataApertura is 0,
        ' SIDOggetto 3, SIDTipoProblema1 10, SIDSospensione 22, PercentualeCompletamento 26 and
        ' SIDTipoSoluzione3 35.
        StringaQuerySQL_internal = "select DataApertura, suser_sname(SIDOperatoreApertura), TipoOggetto, SIDOggetto,"
        StringaQuerySQL_internal += "   SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,"
        StringaQuerySQL_internal += "   EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo,"
        StringaQuerySQL_internal += "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema,"
        StringaQuerySQL_internal += "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        StringaQuerySQL_internal += "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        StringaQuerySQL_internal += "   SIDSospensione, DataSospensione,"
        StringaQuerySQL_internal += "   CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento,"
        StringaQuerySQL_internal += "   SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
        StringaQuerySQL_internal += "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
        StringaQuerySQL_internal += "   DataAnnullamento, suser_sname(SIDOperatoreAnnullamento)"
        StringaQuerySQL_internal += " from StoricoChiamate"
        ' Guid.ToString gives the hyphenated 36-character form. SQL Server converts this form when
        ' it compares the value with a uniqueidentifier column.
        StringaQuerySQL_internal += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
        StringaQuerySQL_internal += "   and SIDTipoChiamata = '" & SIDTipoChiamata_internal.ToString & "'"
        StringaQuerySQL_internal += "   and AnnoRiferimento = " & AnnoRiferimento_internal.ToString
        StringaQuerySQL_internal += "   and NumeroChiamata = " & NumeroChiamata_internal.ToString
    End Sub

    ''' <summary>
    ''' Same select list and key filter as InizializzaStringaQuerySQL, but it reads from
    ''' VWListOfTicketsAssignedToMyGroups. LeggiDatiChiamata uses it only after the StoricoChiamate
    ''' query throws.
    ''' </summary>
    Private Sub InizializzaStringaQuerySQLFallBackApertePiùMie()
        StringaQuerySQLFallBackApertePiùMie_internal = "select DataApertura, suser_sname(SIDOperatoreApertura), TipoOggetto, SIDOggetto,"
        StringaQuerySQLFallBackApertePiùMie_internal += "   SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,"
        StringaQuerySQLFallBackApertePiùMie_internal += "   EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo,"
        StringaQuerySQLFallBackApertePiùMie_internal += "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema,"
        StringaQuerySQLFallBackApertePiùMie_internal += "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        StringaQuerySQLFallBackApertePiùMie_internal += "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        StringaQuerySQLFallBackApertePiùMie_internal += "   SIDSospensione, DataSospensione,"
        StringaQuerySQLFallBackApertePiùMie_internal += "   CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento,"
        StringaQuerySQLFallBackApertePiùMie_internal += "   SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
        StringaQuerySQLFallBackApertePiùMie_internal += "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
        StringaQuerySQLFallBackApertePiùMie_internal += "   DataAnnullamento, suser_sname(SIDOperatoreAnnullamento)"
        StringaQuerySQLFallBackApertePiùMie_internal += " from VWListOfTicketsAssignedToMyGroups"
        StringaQuerySQLFallBackApertePiùMie_internal += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
        StringaQuerySQLFallBackApertePiùMie_internal += "   and SIDTipoChiamata = '" & SIDTipoChiamata_internal.ToString & "'"
        StringaQuerySQLFallBackApertePiùMie_internal += "   and AnnoRiferimento = " & AnnoRiferimento_internal.ToString
        StringaQuerySQLFallBackApertePiùMie_internal += "   and NumeroChiamata = " & NumeroChiamata_internal.ToString
    End Sub

    ''' <summary>
    ''' Third source, VWListOfTicketsAssignedToMe, tried only after both earlier queries throw. A
    ''' column change in any of the three builders must be repeated in the other two, because all
    ''' three share the reader positions.
    ''' </summary>
    Private Sub InizializzaStringaQuerySQLFallBackSoloMie()
        StringaQuerySQLFallBackSoloMie_internal = "select DataApertura, suser_sname(SIDOperatoreApertura), TipoOggetto, SIDOggetto,"
        StringaQuerySQLFallBackSoloMie_internal += "   SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,"
        StringaQuerySQLFallBackSoloMie_internal += "   EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo,"
        StringaQuerySQLFallBackSoloMie_internal += "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema,"
        StringaQuerySQLFallBackSoloMie_internal += "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        StringaQuerySQLFallBackSoloMie_internal += "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        StringaQuerySQLFallBackSoloMie_internal += "   SIDSospensione, DataSospensione,"
        StringaQuerySQLFallBackSoloMie_internal += "   CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento,"
        StringaQuerySQLFallBackSoloMie_internal += "   SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
        StringaQuerySQLFallBackSoloMie_internal += "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
        StringaQuerySQLFallBackSoloMie_internal += "   DataAnnullamento, suser_sname(SIDOperatoreAnnullamento)"
        StringaQuerySQLFallBackSoloMie_internal += " from VWListOfTicketsAssignedToMe"
        StringaQuerySQLFallBackSoloMie_internal += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
        StringaQuerySQLFallBackSoloMie_internal += "   and SIDTipoChiamata = '" & SIDTipoChiamata_internal.ToString & "'"
        StringaQuerySQLFallBackSoloMie_internal += "   and AnnoRiferimento = " & AnnoRiferimento_internal.ToString
        StringaQuerySQLFallBackSoloMie_internal += "   and NumeroChiamata = " & NumeroChiamata_internal.ToString
    End Sub

    ''' <summary>
    ''' Opens a temporary connection, runs the first query that executes without an exception, and
    ''' copies the first row into the fields by position. The flag ok is True after any failure. The
    ''' function therefore returns True only when the connection opened and one query ran. Errors
    ''' are shown in a message box rather than thrown. Calls to Get that are not wrapped in Try
    ''' expect non-NULL columns, and raise SqlNullValueException if one is NULL.
    ''' </summary>
    Private Function LeggiDatiChiamata() As Boolean
        Dim DatabaseCN As SqlConnection
        Dim Stringa As SqlCommand
        Dim myReader As SqlDataReader
        Dim ok As Boolean
        Dim MessaggioErrore As String = ""
        Dim Indice As Integer

        'apro una connessione provvisoria verso il DB
        DatabaseCN = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' If Open fails, ok is set and the message is kept. The whole query block is skipped, and
        ' the message appears in the outer Else.
        Try
            DatabaseCN.Open()
        Catch EX As Exception
            ok = True
            MessaggioErrore = EX.Message
        End Try

        'se riesco a connettermi proseguo
        If ok = False Then

            ' The text is built here rather than once in CaricaDati, so it always reflects the key
            ' fields at the time of this call, including the reread after a save.
            InizializzaStringaQuerySQL()
            'Creo una stringa con query al volo
            Stringa = New SqlClient.SqlCommand(StringaQuerySQL_internal, DatabaseCN)
            Try
                ' Only an exception from ExecuteReader counts as a failure. A query that runs but
                ' matches no row does not trigger the fallback.
                myReader = Stringa.ExecuteReader()
            Catch EX As Exception
                ok = True
                MessaggioErrore = EX.Message
            End Try

            ' Fallback chain: a failure on StoricoChiamata resets ok and tries the groups view,
            ' and a failure there tries the personal view. When all three fail, ok stays True and
            ' only the last message, from the personal view, is shown.
            If ok = True Then
                'FALLBACK: eseguo la query sul fallback (apertepiùmie)
                ok = False
                InizializzaStringaQuerySQLFallBackApertePiùMie()
                'Creo una stringa con query al volo
                Stringa = New SqlClient.SqlCommand(StringaQuerySQLFallBackApertePiùMie_internal, DatabaseCN)
                Try
                    myReader = Stringa.ExecuteReader()
                Catch EX As Exception
                    ok = True
                    MessaggioErrore = EX.Message
                End Try

                If ok = True Then
                    'FALLBACK: eseguo la query sul fallback (solomie)
                    ok = False
                    InizializzaStringaQuerySQLFallBackSoloMie()
                    'Creo una stringa con query al volo
                    Stringa = New SqlClient.SqlCommand(StringaQuerySQLFallBackSoloMie_internal, DatabaseCN)
                    Try
                        myReader = Stringa.ExecuteReader()
                    Catch EX As Exception
                        ok = True
                        MessaggioErrore = EX.Message
                    End Try
                End If
            End If

            ' ok is False here only when one ExecuteReader succeeded, so myReader holds the result
            ' of that query.
            If ok = False Then

                '
                ' Select Row - Leggo l'elenco
                '
                With myReader

                    ' With no row, nothing is assigned and the fields keep their earlier values.
                    ' Only the first row is read, even if the source returns several.
                    If .HasRows Then

                        .Read()

                        ' Indice is advanced before each read so it follows the select-list
                        ' position. Each Get must match both the position and the SQL type; for
                        ' example, position 2 (TipoOggetto) uses GetByte, so that column has to be
                        ' a tinyint.
                        Indice = 0
                        DataApertura_internal = .GetDateTime(Indice)

                        Indice += 1
                        ' If suser_sname returns NULL for the stored SID, GetString throws and the
                        ' login becomes an empty string instead.
                        Try
                            LoginOperatoreApertura_internal = .GetString(Indice).Trim
                        Catch ex As Exception
                            LoginOperatoreApertura_internal = ""
                        End Try

                        Indice += 1
                        TipoOggetto_internal = .GetByte(Indice)

                        Indice += 1
                        SIDOggetto_internal = .GetGuid(Indice)

                        Indice += 1
                        SIDPostazioneContatto_internal = .GetGuid(Indice)

                        Indice += 1
                        ' The alternative-contact strings are trimmed and read without a guard, so
                        ' these five columns are expected to be non-NULL.
                        NomeContattoAlternativo_internal = .GetString(Indice).Trim

                        Indice += 1
                        TelefonoContattoAlternativo_internal = .GetString(Indice).Trim

                        Indice += 1
                        EMailContattoAlternativo_internal = .GetString(Indice).Trim

                        Indice += 1
                        IndirizzoContattoAlternativo_internal = .GetString(Indice).Trim

                        Indice += 1
                        NoteContattoAlternativo_internal = .GetString(Indice).Trim

                        Indice += 1
                        SIDTipoProblema1_internal = .GetGuid(Indice)

                        Indice += 1
                        SIDTipoProblema2_internal = .GetGuid(Indice)

                        Indice += 1
                        SIDTipoProblema3_internal = .GetGuid(Indice)

                        Indice += 1
                        TitoloProblema_internal = .GetString(Indice).Trim

                        Indice += 1
                        NoteProblema_internal = .GetString(Indice).Trim

                        Indice += 1
                        SIDFornitoreSupporto_internal = .GetGuid(Indice)

                        Indice += 1
                        SIDContratto_internal = .GetGuid(Indice)

                        Indice += 1
                        SIDPriorità_internal = .GetGuid(Indice)

                        Indice += 1
                        SIDCopertura_internal = .GetGuid(Indice)

                        Indice += 1
                        SIDTipoGruppoSupporto1_internal = .GetGuid(Indice)

                        Indice += 1
                        SIDTipoGruppoSupporto2_internal = .GetGuid(Indice)

                        Indice += 1
                        SIDGruppoSupporto_internal = .GetGuid(Indice)

                        Indice += 1
                        ' Suspension SID, suspension date, external code and due date are the
                        ' nullable columns guarded here. A NULL makes the Get throw, and the catch
                        ' stores GUID_NULLO, DATA_DUMMY or an empty string instead.
                        Try
                            SIDSospensione_internal = .GetGuid(Indice)
                        Catch ex As Exception
                            SIDSospensione_internal = GUID_NULLO
                        End Try

                        Indice += 1
                        Try
                            DataSospensione_internal = .GetDateTime(Indice)
                        Catch ex As Exception
                            DataSospensione_internal = DATA_DUMMY
                        End Try

                        Indice += 1
                        Try
                            CodiceChiamataEsterna_internal = .GetString(Indice).Trim
                        Catch ex As Exception
                            CodiceChiamataEsterna_internal = ""
                        End Try

                        Indice += 1
                        Try
                            DataScadenzaAttività_internal = .GetDateTime(Indice)
                        Catch ex As Exception
                            DataScadenzaAttività_internal = DATA_DUMMY
                        End Try

                        Indice += 1
                        ' Read with GetByte, so the column must be a tinyint. A percentage of 0 to
                        ' 100 fits in the byte.
                        PercentualeCompletamento_internal = .GetByte(Indice)

                        Indice += 1
                        SIDFlag1_internal = .GetGuid(Indice)

                        Indice += 1
                        NoteFlag1_internal = .GetString(Indice).Trim

                        Indice += 1
                        SIDFlag2_internal = .GetGuid(Indice)

                        Indice += 1
                        NoteFlag2_internal = .GetString(Indice).Trim

                        Indice += 1
                        SIDFlag3_internal = .GetGuid(Indice)

                        Indice += 1
                        NoteFlag3_internal = .GetString(Indice).Trim

                        Indice += 1
                        SIDTipoSoluzione1_internal = .GetGuid(Indice)

                        Indice += 1
                        SIDTipoSoluzione2_internal = .GetGuid(Indice)

                        Indice += 1
                        SIDTipoSoluzione3_internal = .GetGuid(Indice)

                    End If

                    ' The reader is closed here. The connection is closed just below, whether or
                    ' not a query ran, as long as Open succeeded.
                    .Close()

                End With

            Else
                ' All three sources failed. The box shows the message saved from the last attempt.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If

            'chiudo la connessione provvisoria
            DatabaseCN.Close()
        Else
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        'torna true se non ci sono stati errori
        Return (ok = False)

    End Function

    ''' <summary>
    ''' Hides every call-tab subcontrol, then flags as visible only the one that belongs to the
    ''' selected page, with the wait cursor shown meanwhile. Page names are upper-cased before
    ''' comparison, so designer names match regardless of case.
    ''' </summary>
    Private Sub TabControlChiamata_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControlChiamata.Selected
        NascondiTuttiIControlliTabPageChiamata()

        Me.Cursor = Cursors.WaitCursor

        Select Case e.TabPage.Name.ToUpper
            Case TAB_PAGE_TIPO_PROBLEMA
                ControlloTipoProblema.SwControlloVisibile = True
            ' Entering the contact page reselects the sub-page from the stored contact. A non-null
            ' workstation contact selects the principal page and flags that subcontrol visible;
            ' otherwise the alternative page is selected and flagged.
            Case TAB_PAGE_CONTATTO
                'recupero il nome dell'ultima pagina di contatto selezionata (fisico o alt)
                'e la seleziono automaticamente.
                If SIDPostazioneContatto_internal <> GUID_NULLO Then
                    Me.TabControlContatto.SelectedTab = Me.TabPageContattoPrincipale
                    Me.ControlloContattoPrincipaleChiamata.SwControlloVisibile = True
                Else
                    Me.TabControlContatto.SelectedTab = Me.TabPageContattoAlternativo
                    Me.ControlloContattoAlternativoChiamata.SwControlloVisibile = True
                End If
            Case TAB_PAGE_SUPPORTO_INTERNO
                ControlloSupportoInterno.SwControlloVisibile = True
            Case TAB_PAGE_SUPPORTO_ESTERNO
                ControlloSupportoEsterno.SwControlloVisibile = True
            Case TAB_PAGE_SOSPENSIONE
                ControlloSospensione.SwControlloVisibile = True
            Case TAB_PAGE_CHIUSURA
                ControlloChiusura.SwControlloVisibile = True
            Case TAB_PAGE_VALUTAZIONE
                ControlloValutazione.SwControlloVisibile = True
            Case TAB_PAGE_WORKINFO
                ControlloWorkinfo.SwControlloVisibile = True
            ' The Altri subcontrols keep their visible flags, because
            ' NascondiTuttiIControlliTabPageChiamata does not touch them, so the page shown last
            ' comes back. Only when none of these five is flagged does the documents subcontrol
            ' become the default.
            Case TAB_PAGE_ALTRI
                'recupero il nome del sottocontrollo visibile
                'e lo rileggo automaticamente.
                If Not ControlloDocumenti.SwControlloVisibile And _
                    Not ControlloCondivisioni.SwControlloVisibile And _
                    Not ControlloTipiFlag.SwControlloVisibile And _
                    Not ControlloCollegamenti.SwControlloVisibile And _
                    Not ControlloServiziAccessori.SwControlloVisibile Then
                    ControlloDocumenti.SwControlloVisibile = True
                End If
        End Select

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub TabControlContatto_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControlContatto.Selected
        NascondiTuttiIControlliTabPageContatto()

        Me.Cursor = Cursors.WaitCursor

        Select Case e.TabPage.Name.ToUpper
            'caso 1: contatto di gruppo
            Case TAB_PAGE_CONTATTO_PRINCIPALE
                ControlloContattoPrincipaleChiamata.SwControlloVisibile = True

                'caso 2: contatto non ancora registrato in agenda
            Case TAB_PAGE_CONTATTO_ALTERNATIVO
                ControlloContattoAlternativoChiamata.SwControlloVisibile = True

        End Select

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Same pattern for the second tab control: clear all six subcontrols, then flag the one for
    ''' the selected page. A page name that is not listed leaves them all hidden.
    ''' </summary>
    Private Sub TabControlAltri_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControlAltri.Selected
        NascondiTuttiIControlliTabPageAltri()

        Me.Cursor = Cursors.WaitCursor

        Select Case e.TabPage.Name.ToUpper
            Case TAB_PAGE_SERVIZI_ACCESSORI
                ControlloServiziAccessori.SwControlloVisibile = True

            Case TAB_PAGE_FLAG
                ControlloTipiFlag.SwControlloVisibile = True

            Case TAB_PAGE_DOCUMENTI
                ControlloDocumenti.SwControlloVisibile = True

            Case TAB_PAGE_CONDIVISIONI
                ControlloCondivisioni.SwControlloVisibile = True

            Case TAB_PAGE_WORKINFO
                ControlloWorkinfo.SwControlloVisibile = True

            Case TAB_PAGE_COLLEGAMENTI_TRA_CHIAMATE
                ControlloCollegamenti.SwControlloVisibile = True
        End Select

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Clears the flags of the eight call-tab subcontrols, including both contact subcontrols. The
    ''' Altri subcontrols and the notes subcontrol are left as they are.
    ''' </summary>
    Private Sub NascondiTuttiIControlliTabPageChiamata()
        Me.ControlloTipoProblema.SwControlloVisibile = False
        Me.ControlloContattoPrincipaleChiamata.SwControlloVisibile = False
        Me.ControlloContattoAlternativoChiamata.SwControlloVisibile = False
        Me.ControlloSupportoInterno.SwControlloVisibile = False
        Me.ControlloSupportoEsterno.SwControlloVisibile = False
        Me.ControlloSospensione.SwControlloVisibile = False
        Me.ControlloChiusura.SwControlloVisibile = False
        Me.ControlloValutazione.SwControlloVisibile = False
    End Sub

    ''' <summary>
    ''' Clears only the two contact subcontrols before TabControlContatto_Selected flags the one for
    ''' the chosen sub-page.
    ''' </summary>
    Private Sub NascondiTuttiIControlliTabPageContatto()
        Me.ControlloContattoPrincipaleChiamata.SwControlloVisibile = False
        Me.ControlloContattoAlternativoChiamata.SwControlloVisibile = False
    End Sub

    ''' <summary>
    ''' Clears all six subcontrols reachable from the second tab control, including the notes
    ''' subcontrol.
    ''' </summary>
    Private Sub NascondiTuttiIControlliTabPageAltri()
        Me.ControlloServiziAccessori.SwControlloVisibile = False
        Me.ControlloTipiFlag.SwControlloVisibile = False
        Me.ControlloDocumenti.SwControlloVisibile = False
        Me.ControlloCondivisioni.SwControlloVisibile = False
        Me.ControlloWorkinfo.SwControlloVisibile = False
        Me.ControlloCollegamenti.SwControlloVisibile = False
    End Sub

    ''' <summary>
    ''' Hands the stored row fields and the current status to every subcontrol. It only reads
    ''' fields, so it must follow LeggiDatiChiamata. The suspension and closure status handlers call
    ''' it again, with the fields from the last read and the newly stored status.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolli()

        'INTESTAZIONE CHIAMATA
        Me.ControlloIntestazioneChiamata.CaricaDati( _
            NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
            SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
            StatusChiamata_internal)

        ' The header and, below, the objectives subcontrol are flagged visible right after
        ' loading, whichever tab is selected.
        Me.ControlloIntestazioneChiamata.SwControlloVisibile = True


        'OBIETTIVI CHIAMATA
        Me.ControlloObiettiviChiamata.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                StatusChiamata_internal, DataApertura_internal, _
                SIDFornitoreSupporto_internal, SIDContratto_internal, SIDPriorità_internal, SIDCopertura_internal)

        Me.ControlloObiettiviChiamata.SwControlloVisibile = True


        'TIPO PROBLEMA
        Me.ControlloTipoProblema.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                StatusChiamata_internal, _
                DataApertura_internal, LoginOperatoreApertura_internal, _
                TipoOggetto_internal, SIDOggetto_internal, _
                SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, _
                TitoloProblema_internal, NoteProblema_internal)

        'CONTATTO PRINCIPALE
        If SIDPostazioneContatto_internal <> GUID_NULLO Then
            ' The contact sub-page is chosen before the two contact subcontrols load their data,
            ' using the same GUID_NULLO rule as the contact tab handler.
            Me.TabControlContatto.SelectTab(Me.TabPageContattoPrincipale)
        Else
            Me.TabControlContatto.SelectTab(Me.TabPageContattoAlternativo)
        End If

        Me.ControlloContattoPrincipaleChiamata.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                StatusChiamata_internal, SIDPostazioneContatto_internal)

        'CONTATTO ALTERNATIVO
        Me.ControlloContattoAlternativoChiamata.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                StatusChiamata_internal, _
                NomeContattoAlternativo_internal, TelefonoContattoAlternativo_internal, _
                EMailContattoAlternativo_internal, IndirizzoContattoAlternativo_internal, _
                NoteContattoAlternativo_internal)

        'SUPPORTO INTERNO
        Me.ControlloSupportoInterno.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                StatusChiamata_internal, TipoOggetto_internal, SIDOggetto_internal, _
                SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal)

        'SUPPORTO ESTERNO
        Me.ControlloSupportoEsterno.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                StatusChiamata_internal, TipoOggetto_internal, SIDOggetto_internal, _
                SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, _
                SIDFornitoreSupporto_internal, DataScadenzaAttività_internal, CodiceChiamataEsterna_internal)

        'SOSPENSIONE
        Me.ControlloSospensione.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                StatusChiamata_internal, _
                SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal)

        'SOLUZIONE
        Me.ControlloChiusura.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                StatusChiamata_internal, _
                SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, PercentualeCompletamento_internal)

        'VALUTAZIONE
        Me.ControlloValutazione.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                StatusChiamata_internal)

        'WORKINFO - ELENCO NOTE
        Me.ControlloWorkinfo.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                StatusChiamata_internal)

        'SERVIZI ACCESSORI
        Me.ControlloServiziAccessori.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                StatusChiamata_internal)

        'FLAG
        Me.ControlloTipiFlag.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                StatusChiamata_internal, _
                SIDFlag1_internal, NoteFlag1_internal, SIDFlag2_internal, NoteFlag2_internal, SIDFlag3_internal, NoteFlag3_internal)

        'DOCUMENTI
        Me.ControlloDocumenti.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                StatusChiamata_internal)

        'CONDIVISIONI
        Me.ControlloCondivisioni.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                StatusChiamata_internal)


        'COLLEGAMENTI
        Me.ControlloCollegamenti.CaricaDati( _
                NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                StatusChiamata_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal)
    End Sub

    ''' <summary>
    ''' Re-renders every subcontrol from the state it already holds, without passing any data. The
    ''' header and objectives subcontrols are first marked with SwControlloDaAggiornare; the others
    ''' are only rendered. In SPChiamataModifica this runs after the notes subcontrol has been
    ''' marked, so that mark is set when ControlloWorkinfo.RenderizzaControllo runs.
    ''' </summary>
    Private Sub AggiornaSottocontrolli()

        'INTESTAZIONE CHIAMATA
        'invalido il controllo causando un refresh grafico.
        Me.ControlloIntestazioneChiamata.SwControlloDaAggiornare = True

        Me.ControlloIntestazioneChiamata.RenderizzaControllo()

        'OBIETTIVI CHIAMATA
        'invalido il controllo causando un refresh grafico.
        Me.ControlloObiettiviChiamata.SwControlloDaAggiornare = True

        Me.ControlloObiettiviChiamata.RenderizzaControllo()

        'TIPO PROBLEMA
        Me.ControlloTipoProblema.RenderizzaControllo()

        'CONTATTO PRINCIPALE
        Me.ControlloContattoPrincipaleChiamata.RenderizzaControllo()

        'CONTATTO ALTERNATIVO
        Me.ControlloContattoAlternativoChiamata.RenderizzaControllo()

        'SUPPORTO INTERNO
        Me.ControlloSupportoInterno.RenderizzaControllo()

        'SUPPORTO ESTERNO
        Me.ControlloSupportoEsterno.RenderizzaControllo()

        'SOSPENSIONE
        Me.ControlloSospensione.RenderizzaControllo()

        'SOLUZIONE
        Me.ControlloChiusura.RenderizzaControllo()

        'VALUTAZIONE
        Me.ControlloValutazione.RenderizzaControllo()

        'SERVIZI ACCESSORI
        Me.ControlloServiziAccessori.RenderizzaControllo()

        'FLAG
        Me.ControlloTipiFlag.RenderizzaControllo()

        'DOCUMENTI
        Me.ControlloDocumenti.RenderizzaControllo()

        'CONDIVISIONI
        Me.ControlloCondivisioni.RenderizzaControllo()

        'WORKINFO - ELENCO NOTE
        Me.ControlloWorkinfo.RenderizzaControllo()

        'COLLEGAMENTI TRA CHIAMATE
        Me.ControlloCollegamenti.RenderizzaControllo()

    End Sub

    ''' <summary>
    ''' Sends one status to all sixteen subcontrols. Every caller assigns StatusChiamata_internal
    ''' before calling this, so the form field and the subcontrols end with the same value.
    ''' </summary>
    Private Sub InviaNuovoStatoChiamataAiControlli(ByVal StatoChiamata As StatusChiamata)
        'INTESTAZIONE CHIAMATA
        Me.ControlloIntestazioneChiamata.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'OBIETTIVI CHIAMATA
        Me.ControlloObiettiviChiamata.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'TIPO PROBLEMA
        Me.ControlloTipoProblema.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'CONTATTO PRINCIPALE
        Me.ControlloContattoPrincipaleChiamata.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'CONTATTO ALTERNATIVO
        Me.ControlloContattoAlternativoChiamata.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'SUPPORTO INTERNO
        Me.ControlloSupportoInterno.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'SUPPORTO ESTERNO
        Me.ControlloSupportoEsterno.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'SERVIZI ACCESSORI
        Me.ControlloServiziAccessori.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'FLAG
        Me.ControlloTipiFlag.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'SOSPENSIONE
        Me.ControlloSospensione.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'CHIUSURA
        Me.ControlloChiusura.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'VALUTAZIONE
        Me.ControlloValutazione.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'DOCUMENTI
        Me.ControlloDocumenti.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'CONDIVISIONI
        Me.ControlloCondivisioni.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'NOTE - WORKINFO
        Me.ControlloWorkinfo.CaricaDatiStatoChiamataModificato(StatoChiamata)

        'COLLEGAMENTI
        Me.ControlloCollegamenti.CaricaDatiStatoChiamataModificato(StatoChiamata)

    End Sub

    ''' <summary>
    ''' Only the suspension and closure subcontrols are told about unsaved edits. The
    ''' external-support edit handler is the caller.
    ''' </summary>
    Private Sub InviaMessaggioValoriModificatiSenzaSalvareAiControlli()
        Me.ControlloSospensione.CaricaDatiAlcuniValoriModificatiSenzaSalvare()
        Me.ControlloChiusura.CaricaDatiAlcuniValoriModificatiSenzaSalvare()
    End Sub

    ''' <summary>
    ''' Only marks the notes subcontrol for refresh; no render is requested here. It is called by
    ''' each ListaNoteModificata handler, and by SPChiamataModifica when a non-blank note was
    ''' entered.
    ''' </summary>
    Private Sub InviaMessaggioAggiornaElencoNoteAlControllo()
       Me.ControlloWorkinfo.SwControlloDaAggiornare = True
    End Sub

    ''' <summary>
    ''' True once any subcontrol has reported an edit since the flag was last cleared through this
    ''' setter.
    ''' </summary>
    Property OggettoModificato() As Boolean
        Get
            Return SwOggettoModificato_internal
        End Get
        Set(ByVal value As Boolean)
            SwOggettoModificato_internal = value
        End Set
    End Property

    'TIPO PROBLEMA
    ' "ControlloTipoProblema", Event LOAD della form
    Private Sub ControlloTipoProblema_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloTipoProblema.Load

    End Sub

    ' "ControlloTipoProblema", Event ValoriModificati
    Private Sub ControlloTipoProblema_ValoriModificati() Handles ControlloTipoProblema.ValoriModificati

        'indico che ho modificato qualche valore all'interno della form
        '--------------------------------------------------------------------
        SwOggettoModificato_internal = True

        RaiseEvent ValoriModificati()
    End Sub

    ' "ControlloTipoProblema", Event TipoProblemaModificato
    Private Sub ControlloTipoProblema_TipoProblemaModificato(ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid) Handles ControlloTipoProblema.TipoProblemaModificato
        'il Tipo Problema è cambiato.

        'informa tutti i sottocontrolli del cambio del tipo problema.
        Me.ControlloObiettiviChiamata.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        ' With the call before it, these calls send the new problem-type SIDs to fourteen
        ' subcontrols, all except the header and the problem-type subcontrol itself. The form's
        ' own SIDTipoProblema fields are not updated here; they change only when LeggiDatiChiamata
        ' rereads the row.
        Me.ControlloContattoPrincipaleChiamata.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloContattoAlternativoChiamata.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloSupportoInterno.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloSupportoEsterno.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloSospensione.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloChiusura.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloValutazione.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloServiziAccessori.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloTipiFlag.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloDocumenti.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloCondivisioni.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloWorkinfo.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloCollegamenti.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)

        Me.ControlloObiettiviChiamata.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)

    End Sub

    ''' <summary>
    ''' Saves the ticket. The workinfo dialog comes first, and cancelling it returns False without
    ''' touching the database. On confirmation, every value sent is read from the current properties
    ''' of the subcontrols rather than from the row fields, together with the entered note text and
    ''' Avvisa.
    ''' </summary>
    Public Function SPChiamataModifica() As Boolean
        Dim Avvisa As Boolean = False
        Dim NewStatoChiamata As StatusChiamata
        Dim NoteWorkinfo As String = ""
        Dim FormInput As New FormInserimentoWorkinfo350

        'chiedo all'operatore se vuole o meno inserire dei commenti
        If FormInput.ShowDialogConDati(NoteWorkinfo, Avvisa, False) = True Then

            RaiseEvent MostraClessidra()

            'invio alla stored procedure tutte le informazioni inserite.
            LogiXSP_internal.EseguiProcessoAScalare_SPChiamataModifica_ASYNC( _
                NomeServer_internal, NomeDataBase_internal, _
                SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, _
                ControlloTipoProblema.TipoOggettoSelezionato, ControlloTipoProblema.SIDOggettoSelezionato, _
                ControlloContattoPrincipaleChiamata.SIDPostazioneContatto, _
                ControlloContattoAlternativoChiamata.NomeContattoAlternativo, ControlloContattoAlternativoChiamata.TelefonoContattoAlternativo, ControlloContattoAlternativoChiamata.eMailContattoAlternativo, ControlloContattoAlternativoChiamata.IndirizzoContattoAlternativo, ControlloContattoAlternativoChiamata.NoteContattoAlternativo, _
                ControlloTipoProblema.SIDTipoProblema1Selezionato, ControlloTipoProblema.SIDTipoProblema2Selezionato, ControlloTipoProblema.SIDTipoProblema3Selezionato, ControlloTipoProblema.TitoloProblema, ControlloTipoProblema.NoteProblema, _
                ControlloSupportoEsterno.SIDFornitoreSupportoSelezionato, ControlloSupportoEsterno.SIDContrattoSelezionato, ControlloSupportoEsterno.SIDCoperturaSelezionato, ControlloSupportoEsterno.SIDPrioritàSelezionato, ControlloSupportoEsterno.CodiceChiamataEsterna, ControlloSupportoEsterno.DataScadenzaAttività, ControlloChiusura.PercentualeCompletamento, _
                ControlloSupportoInterno.SIDTipoGruppoSupporto1Selezionato, ControlloSupportoInterno.SIDTipoGruppoSupporto2Selezionato, ControlloSupportoInterno.SIDGruppoSupportoSelezionato, _
                ControlloTipiFlag.SIDFlag1Selezionato, ControlloTipiFlag.NoteFlag1, ControlloTipiFlag.SIDFlag2Selezionato, ControlloTipiFlag.NoteFlag2, ControlloTipiFlag.SIDFlag3Selezionato, ControlloTipiFlag.NoteFlag3, _
                NoteWorkinfo, Avvisa)

            ' The wait indicator is hidden as soon as the call returns, before the outcome is
            ' checked below.
            RaiseEvent NascondiClessidra()

            'LIVELLO DI SICUREZZA SICURO - CHECK SUCCESSO.
            Select Case LogiXSP_internal.ErroreProcedura
                ' Success: the status is read back from the database and compared with the stored
                ' one. Only a different value is stored and sent to the subcontrols.
                Case False 'successo
                    'controllo se lo stato della chiamata è cambiato
                    NewStatoChiamata = LogiXSP_internal.FNTicketStatus( _
                        NomeServer_internal, NomeDataBase_internal, _
                        SIDOrganizzazione_internal, SIDTipoChiamata_internal, _
                        AnnoRiferimento_internal, NumeroChiamata_internal)

                    If (StatusChiamata_internal <> NewStatoChiamata) Then
                        'CASO 3: La chiamata era sospesa e ora è stata riaperta
                        Me.StatusChiamata_internal = NewStatoChiamata

                        'invia a tutti i controlli che hanno bisogno di sapere lo stato della chiamata
                        'il nuovo stato della chiamata in modo tale che loro possano aggiornare il proprio
                        'elenco dati
                        Call InviaNuovoStatoChiamataAiControlli(NewStatoChiamata)

                    End If

                    ' A note made only of spaces counts as empty, so in that case the notes
                    ' subcontrol is not marked.
                    If (NoteWorkinfo.Trim <> "") Then

                        'Invio un messaggio al controllo WorkInfo Note per informarlo
                        'della modifica dell'elenco delle note.
                        Call InviaMessaggioAggiornaElencoNoteAlControllo()

                    End If

                    'Qualunque sia il risultato della modifica della chiamata
                    'ricarico i dati nuovamente e aggiorno il rendering
                    'nelle tabPage sottostanti.
                    '------------------------------------

                    'Leggo i dati principali della chiamata
                    Call LeggiDatiChiamata()

                    'aggiorno tutti i controlli
                    Call AggiornaSottocontrolli()

                    'segnalo alla FORM che le modifiche sono state salvate.
                    RaiseEvent ValoriSalvati()

                ' Failure: the error description from the procedure is shown. The row is not
                ' reread and nothing is reloaded or re-rendered, so the subcontrols keep what the
                ' operator entered and OggettoModificato stays as it was.
                Case Else
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    ' The code -1002 additionally shows a second message built from the timeout
                    ' and mail-server resource strings.
                    If LogiXSP_internal.CodiceErroreProcedura = -1002 Then
                        MsgBox(My.Resources.Si_è_verificato_un_errore_di_timeout & ". " & My.Resources.Verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    End If
            End Select

            ' True exactly when the stored-procedure call reported no error.
            Return (LogiXSP_internal.ErroreProcedura = False)
        Else
            'se preme ANNULLA non faccio niente.
            Return (False)
        End If
    End Function

    ' "ControlloIntestazioneChiamata", Event LOAD della form
    Private Sub ControlloIntestazioneChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloIntestazioneChiamata.Load

    End Sub

    ' "ControlloIntestazioneChiamata", Event MostraClessidra
    Private Sub ControlloIntestazioneChiamata_MostraClessidra() Handles ControlloIntestazioneChiamata.MostraClessidra

        'applica il doevents in caso di visualizzazione clessidra.
        '----------------------------------------------------------
        Application.DoEvents()

        'passo il comando al livello superiore per la gestione globale della form
        RaiseEvent MostraClessidra()

    End Sub

    ' "ControlloIntestazioneChiamata", Event NascondiClessidra
    Private Sub ControlloIntestazioneChiamata_NascondiClessidra() Handles ControlloIntestazioneChiamata.NascondiClessidra

        'applica il doevents in caso di nascondimento clessidra.
        '----------------------------------------------------------
        Application.DoEvents()

        'passo il comando al livello superiore per la gestione globale della form
        RaiseEvent NascondiClessidra()

    End Sub

    ' "ControlloIntestazioneChiamata", Event CambiaStatoChiamata
    Private Sub ControlloIntestazioneChiamata_CambiaStatoChiamata(ByVal StatoChiamata As LanleRix.StoredProcedures.StatusChiamata) Handles ControlloIntestazioneChiamata.CambiaStatoChiamata

        'informo tutti i sottocontrolli dell'avvenuto cambio di stato chiamata.
        '------------------------------------
        Me.StatusChiamata_internal = StatoChiamata
        ' The header follows the plain three-step pattern: store, send to subcontrols, raise
        ' CambiaStatoChiamata. The suspension and closure handlers also call
        ' CaricaDatiSottocontrolli between storing and sending, and end by raising ValoriSalvati.
        Me.InviaNuovoStatoChiamataAiControlli(StatoChiamata)

        'segnalo alla form che lo status della chiamata è cambiato.
        RaiseEvent CambiaStatoChiamata(StatoChiamata)

    End Sub

    'SUPPORTO INTERNO
    Private Sub ControlloSupportoInterno_ListaNoteModificata() Handles ControlloSupportoInterno.ListaNoteModificata

        'Invio un messaggio al controllo WorkInfo Note per informarlo
        'della modifica dell'elenco delle note.
        Call InviaMessaggioAggiornaElencoNoteAlControllo()

    End Sub

    ' "ControlloSupportoInterno", Event LOAD della form
    Private Sub ControlloSupportoInterno_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSupportoInterno.Load

    End Sub

    ' "ControlloSupportoInterno", Event MostraClessidra
    Private Sub ControlloSupportoInterno_MostraClessidra() Handles ControlloSupportoInterno.MostraClessidra

        'applica il doevents in caso di visualizzazione clessidra.
        '----------------------------------------------------------
        Application.DoEvents()

        'passo il comando al livello superiore per la gestione globale della form
        RaiseEvent MostraClessidra()

    End Sub

    ' "ControlloSupportoInterno", Event NascondiClessidra
    Private Sub ControlloSupportoInterno_NascondiClessidra() Handles ControlloSupportoInterno.NascondiClessidra

        'applica il doevents in caso di nascondimento clessidra.
        '----------------------------------------------------------
        Application.DoEvents()

        'passo il comando al livello superiore per la gestione globale della form
        RaiseEvent NascondiClessidra()

    End Sub

    ' "ControlloSupportoInterno", Event ValoriModificati
    Private Sub ControlloSupportoInterno_ValoriModificati() Handles ControlloSupportoInterno.ValoriModificati

        'indico che ho modificato qualche valore all'interno della form
        '--------------------------------------------------------------------
        SwOggettoModificato_internal = True

        'esco dalla sottoprocedura
        RaiseEvent ValoriModificati()
    End Sub

    ' "ControlloSupportoInterno", Event CambiaStatoChiamata
    Private Sub ControlloSupportoInterno_CambiaStatoChiamata(ByVal StatoChiamata As LanleRix.StoredProcedures.StatusChiamata) Handles ControlloSupportoInterno.CambiaStatoChiamata

        'informo tutti i sottocontrolli dell'avvenuto cambio di stato chiamata.
        '------------------------------------------------------------------------
        Me.StatusChiamata_internal = StatoChiamata
        ' Internal support uses the same three steps as the header, without reloading the
        ' subcontrols.
        Me.InviaNuovoStatoChiamataAiControlli(StatoChiamata)

        'segnalo alla form che lo status della chiamata è cambiato.
        RaiseEvent CambiaStatoChiamata(StatoChiamata)

    End Sub

    'SUPPORTO ESTERNO
    Private Sub ControlloSupportoEsterno_FornitoreContrattoModificato(ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDPriorità As System.Guid, ByVal SIDCopertura As System.Guid) Handles ControlloSupportoEsterno.FornitoreContrattoModificato

        'Li passo a "Obiettivi chiamata / Livello di servizio" (oggetto di mero VISUALIZZAZIONE)
        Me.ControlloObiettiviChiamata.CaricaDatiAggiornaFornitoreContratto( _
            SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura)

    End Sub

    ' "ControlloSupportoEsterno", Event LOAD della form
    Private Sub ControlloSupportoEsterno_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSupportoEsterno.Load

    End Sub

    ' "ControlloSupportoEsterno", Event ValoriModificati
    Private Sub ControlloSupportoEsterno_ValoriModificati() Handles ControlloSupportoEsterno.ValoriModificati

        'indico che ho modificato qualche valore all'interno della form
        '--------------------------------------------------------------------
        SwOggettoModificato_internal = True

        'controllo se devo inviare il messaggio ValoriModificatiSenzaSalvare()
        '--------------------------------------------------------------------
        Call InviaMessaggioValoriModificatiSenzaSalvareAiControlli()

        'esco dalla sottoprocedura
        RaiseEvent ValoriModificati()
    End Sub

    'SOSPENSIONE

    ' "ControlloSospensione", Event ListaNoteModificata
    Private Sub ControlloSospensione_ListaNoteModificata() Handles ControlloSospensione.ListaNoteModificata

        'Invio un messaggio al controllo WorkInfo Note per informarlo
        'della modifica dell'elenco delle note.
        Call InviaMessaggioAggiornaElencoNoteAlControllo()

    End Sub

    ' "ControlloSospensione", Event LOAD della form
    Private Sub ControlloSospensione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSospensione.Load

    End Sub

    ' "ControlloSospensione", Event MostraClessidra
    Private Sub ControlloSospensione_MostraClessidra() Handles ControlloSospensione.MostraClessidra

        'applica il doevents in caso di visualizzazione clessidra.
        '----------------------------------------------------------
        Application.DoEvents()

        'passo il comando al livello superiore per la gestione globale della form
        RaiseEvent MostraClessidra()

    End Sub

    ' "ControlloSospensione", Event NascondiClessidra
    Private Sub ControlloSospensione_NascondiClessidra() Handles ControlloSospensione.NascondiClessidra

        'applica il doevents in caso di nascondimento clessidra.
        '----------------------------------------------------------
        Application.DoEvents()

        'passo il comando al livello superiore per la gestione globale della form
        RaiseEvent NascondiClessidra()

    End Sub

    ' "ControlloSospensione", Event CambiaStatoChiamata
    Private Sub ControlloSospensione_CambiaStatoChiamata(ByVal StatoChiamata As LanleRix.StoredProcedures.StatusChiamata) Handles ControlloSospensione.CambiaStatoChiamata

        'CASO 2: Cambio tipo sospensione -> aggiorno la chiamata secondo lo stato sospeso e aggiorno i controlli.
        '------------------------------------

        'Indico il nuovo stato della chiamata e informo tutti i sottocontrolli.
        Me.StatusChiamata_internal = StatoChiamata

        'rileggo i dati della chiamata e aggiorno tutti gli elementi della pagina
        Call CaricaDatiSottocontrolli()

        'informo tutti i sottocontrolli dell'avvenuto cambio di stato chiamata.
        Me.InviaNuovoStatoChiamataAiControlli(StatoChiamata)

        'segnalo alla form che lo status della chiamata è cambiato.
        RaiseEvent CambiaStatoChiamata(StatoChiamata)

        'segnalo alla FORM che le modifiche sono state salvate.
        RaiseEvent ValoriSalvati()

    End Sub


    'CHIUSURA

    ' "ControlloChiusura", Event LOAD della form
    Private Sub ControlloChiusura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloChiusura.Load

    End Sub

    ' "ControlloChiusura", Event MostraClessidra
    Private Sub ControlloChiusura_MostraClessidra() Handles ControlloChiusura.MostraClessidra

        'applica il doevents in caso di visualizzazione clessidra.
        '----------------------------------------------------------
        Application.DoEvents()

        'passo il comando al livello superiore per la gestione globale della form
        RaiseEvent MostraClessidra()

    End Sub

    ' "ControlloChiusura", Event NascondiClessidra
    Private Sub ControlloChiusura_NascondiClessidra() Handles ControlloChiusura.NascondiClessidra

        'applica il doevents in caso di nascondimento clessidra.
        '----------------------------------------------------------
        Application.DoEvents()

        'passo il comando al livello superiore per la gestione globale della form
        RaiseEvent NascondiClessidra()

    End Sub

    ' "ControlloChiusura", Event ValoriModificati
    Private Sub ControlloChiusura_ValoriModificati() Handles ControlloChiusura.ValoriModificati

        'indico che ho modificato qualche valore all'interno della form
        '--------------------------------------------------------------------
        SwOggettoModificato_internal = True

        'esco dalla sottoprocedura
        RaiseEvent ValoriModificati()
    End Sub

    ' "ControlloChiusura", Event CambiaStatoChiamata
    Private Sub ControlloChiusura_CambiaStatoChiamata(ByVal StatoChiamata As LanleRix.StoredProcedures.StatusChiamata) Handles ControlloChiusura.CambiaStatoChiamata

        'CASO 3: Attiva la chiusura della chiamata e aggiorno i controlli
        '------------------------------------------------------------------
        'Indico il nuovo stato della chiamata e informo tutti i sottocontrolli.
        Me.StatusChiamata_internal = StatoChiamata

        'rileggo i dati della chiamata e aggiorno tutti gli elementi della pagina
        Call CaricaDatiSottocontrolli()

        'informo tutti i sottocontrolli dell'avvenuto cambio di stato chiamata.
        Me.InviaNuovoStatoChiamataAiControlli(StatoChiamata)

        'segnalo alla form che lo status della chiamata è cambiato.
        RaiseEvent CambiaStatoChiamata(StatoChiamata)

        'segnalo alla FORM che le modifiche sono state salvate.
        RaiseEvent ValoriSalvati()

    End Sub

    ' "ControlloValutazione", Event LOAD della form
    Private Sub ControlloValutazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloValutazione.Load

    End Sub

    ' "ControlloValutazione", Event CambiaStatoChiamata
    Private Sub ControlloValutazione_CambiaStatoChiamata(ByVal StatoChiamata As LanleRix.StoredProcedures.StatusChiamata) Handles ControlloValutazione.CambiaStatoChiamata

        ' Because the status is sent to all sixteen subcontrols, the evaluation subcontrol also
        ' receives the status it has just reported.
        Me.StatusChiamata_internal = StatoChiamata
        'si lancia soprattutto ad inizio chiamata quando sono nel caso CHIAMATA CHIUSA.

        'informo tutti i sottocontrolli dell'avvenuto cambio di stato chiamata.
        Me.InviaNuovoStatoChiamataAiControlli(StatoChiamata)

        'segnalo alla form che lo status della chiamata è cambiato.
        RaiseEvent CambiaStatoChiamata(StatoChiamata)

    End Sub


    'COLLEGAMENTI

    ' "ControlloCollegamenti", Event ListaNoteModificata
    Private Sub ControlloCollegamenti_ListaNoteModificata() Handles ControlloCollegamenti.ListaNoteModificata

        'Invio un messaggio al controllo WorkInfo Note per informarlo
        'della modifica dell'elenco delle note.
        Call InviaMessaggioAggiornaElencoNoteAlControllo()

    End Sub

    ' "ControlloCollegamenti", Event LOAD della form
    Private Sub ControlloCollegamenti_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloCollegamenti.Load

    End Sub

    ' "ControlloCollegamenti", Event CambiaStatoChiamata
    Private Sub ControlloCollegamenti_CambiaStatoChiamata(ByVal StatoChiamata As LanleRix.StoredProcedures.StatusChiamata) Handles ControlloCollegamenti.CambiaStatoChiamata

        ' As with evaluation, the links subcontrol is among the recipients of the status it
        ' raised, and the subcontrols are not reloaded.
        Me.StatusChiamata_internal = StatoChiamata

        'informo tutti i sottocontrolli dell'avvenuto cambio di stato chiamata.
        Me.InviaNuovoStatoChiamataAiControlli(StatoChiamata)

        'segnalo alla form che lo status della chiamata è cambiato.
        RaiseEvent CambiaStatoChiamata(StatoChiamata)

    End Sub

    ' "ControlloContattoPrincipaleChiamata", Event LOAD della form
    Private Sub ControlloContattoPrincipaleChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloContattoPrincipaleChiamata.Load

    End Sub

    ' "ControlloContattoPrincipaleChiamata", Event ValoriModificati
    Private Sub ControlloContattoPrincipaleChiamata_ValoriModificati() Handles ControlloContattoPrincipaleChiamata.ValoriModificati

        'indico che ho modificato qualche valore all'interno della form
        '--------------------------------------------------------------------
        SwOggettoModificato_internal = True

        'esco dalla sottoprocedura
        RaiseEvent ValoriModificati()
    End Sub

    ' "ControlloContattoAlternativoChiamata", Event LOAD della form
    Private Sub ControlloContattoAlternativoChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloContattoAlternativoChiamata.Load

    End Sub

    ' "ControlloContattoAlternativoChiamata", Event ValoriModificati
    Private Sub ControlloContattoAlternativoChiamata_ValoriModificati() Handles ControlloContattoAlternativoChiamata.ValoriModificati

        'indico che ho modificato qualche valore all'interno della form
        '--------------------------------------------------------------------
        SwOggettoModificato_internal = True

        'esco dalla sottoprocedura
        RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Each of the five log methods opens a new FormLogModifiche with the stored connection
    ''' settings and ticket key. They differ only in which ShowDialogConDati method they call, so
    ''' each one needs CaricaDati to have run first.
    ''' </summary>
    Public Sub MostraElencoModifiche()
        Dim dialogO As New FormLogModifiche

        dialogO.ShowDialogConDatiModificheChiamata( _
            NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
            SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
    End Sub

    ''' <summary>
    ''' Suspension history of the same ticket, through the same dialog class.
    ''' </summary>
    Public Sub MostraElencoSospensioni()
        Dim dialogO As New FormLogModifiche

        dialogO.ShowDialogConDatiSospensioniChiamata( _
            NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
            SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
    End Sub

    ''' <summary>
    ''' Processing history of the same ticket, opened with the same seven arguments.
    ''' </summary>
    Public Sub MostraElencoLavorazioni()
        Dim dialogO As New FormLogModifiche

        dialogO.ShowDialogConDatiLavorazioniChiamata( _
            NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
            SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
    End Sub

    ''' <summary>
    ''' Full workinfo note list of the ticket, separate from the ControlloWorkinfo subcontrol on the
    ''' page.
    ''' </summary>
    Public Sub MostraElencoWorkinfo()
        Dim dialogO As New FormLogModifiche

        dialogO.ShowDialogConDatiElencoWorkinfo( _
            NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
            SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)
    End Sub

    ''' <summary>
    ''' Status and assignment log of the ticket, the last of the five dialog views.
    ''' </summary>
    Public Sub MostraElencoLogStatoEAssegnazioni()
        Dim dialogO As New FormLogModifiche

        dialogO.ShowDialogConDatiElencoLogStatoEAssegnazioni( _
            NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
            SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)

    End Sub

    'DOCUMENTI

    Private Sub ControlloDocumenti_ListaNoteModificata() Handles ControlloDocumenti.ListaNoteModificata
        'Invio un messaggio al controllo WorkInfo Note per informarlo
        'della modifica dell'elenco delle note.
        Call InviaMessaggioAggiornaElencoNoteAlControllo()

    End Sub

    ' "ControlloDocumenti", Event LOAD della form
    Private Sub ControlloDocumenti_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloDocumenti.Load

    End Sub

    'CONDIVISIONI
    Private Sub ControlloAutorizzazioni_ListaNoteModificata() Handles ControlloCondivisioni.ListaNoteModificata

        'Invio un messaggio al controllo WorkInfo Note per informarlo
        'della modifica dell'elenco delle note.
        Call InviaMessaggioAggiornaElencoNoteAlControllo()

    End Sub

    ' "ControlloCondivisioni", Event LOAD della form
    Private Sub ControlloCondivisioni_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloCondivisioni.Load

    End Sub

    ' "ControlloCondivisioni", Event MostraClessidra
    Private Sub ControlloCondivisioni_MostraClessidra() Handles ControlloCondivisioni.MostraClessidra

        'applica il doevents in caso di visualizzazione clessidra.
        '----------------------------------------------------------
        Application.DoEvents()

        'passo il comando al livello superiore per la gestione globale della form
        RaiseEvent MostraClessidra()

    End Sub

    ' "ControlloCondivisioni", Event NascondiClessidra
    Private Sub ControlloCondivisioni_NascondiClessidra() Handles ControlloCondivisioni.NascondiClessidra

        'applica il doevents in caso di nascondimento clessidra.
        '----------------------------------------------------------
        Application.DoEvents()

        'passo il comando al livello superiore per la gestione globale della form
        RaiseEvent NascondiClessidra()

    End Sub

    'SERVIZI ACCESSORI
    Private Sub ControlloServiziAccessori_ListaNoteModificata() Handles ControlloServiziAccessori.ListaNoteModificata
        'Invio un messaggio al controllo WorkInfo Note per informarlo
        'della modifica dell'elenco delle note.
        Call InviaMessaggioAggiornaElencoNoteAlControllo()
    End Sub

    ' "ControlloServiziAccessori", Event LOAD della form
    Private Sub ControlloServiziAccessori_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloServiziAccessori.Load

    End Sub

    ' "ControlloServiziAccessori", Event MostraClessidra
    Private Sub ControlloServiziAccessori_MostraClessidra() Handles ControlloServiziAccessori.MostraClessidra

        'applica il doevents in caso di visualizzazione clessidra.
        '----------------------------------------------------------
        Application.DoEvents()

        'passo il comando al livello superiore per la gestione globale della form
        RaiseEvent MostraClessidra()

    End Sub

    ' "ControlloServiziAccessori", Event NascondiClessidra
    Private Sub ControlloServiziAccessori_NascondiClessidra() Handles ControlloServiziAccessori.NascondiClessidra

        'applica il doevents in caso di nascondimento clessidra.
        '----------------------------------------------------------
        Application.DoEvents()

        'passo il comando al livello superiore per la gestione globale della form
        RaiseEvent NascondiClessidra()

    End Sub

    'TIPI FLAG

    ' "ControlloTipiFlag", Event LOAD della form
    Private Sub ControlloTipiFlag_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloTipiFlag.Load

    End Sub

    ' "ControlloTipiFlag", Event ValoriModificati
    Private Sub ControlloTipiFlag_ValoriModificati() Handles ControlloTipiFlag.ValoriModificati

        'indico che ho modificato qualche valore all'interno della form
        '--------------------------------------------------------------------
        SwOggettoModificato_internal = True

        'esco dalla sottoprocedura
        RaiseEvent ValoriModificati()
    End Sub

    'WORKINFO - ELENCO NOTE

    ' "ControlloWorkinfo", Event LOAD della form
    Private Sub ControlloWorkinfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloWorkinfo.Load

    End Sub

    ' "ControlloWorkinfo", Event MostraClessidra
    Private Sub ControlloWorkinfo_MostraClessidra() Handles ControlloWorkinfo.MostraClessidra

        'applica il doevents in caso di visualizzazione clessidra.
        '----------------------------------------------------------
        Application.DoEvents()

        'passo il comando al livello superiore per la gestione globale della form
        RaiseEvent MostraClessidra()

    End Sub

    ' "ControlloWorkinfo", Event NascondiClessidra
    Private Sub ControlloWorkinfo_NascondiClessidra() Handles ControlloWorkinfo.NascondiClessidra

        'applica il doevents in caso di nascondimento clessidra.
        '----------------------------------------------------------
        Application.DoEvents()

        'passo il comando al livello superiore per la gestione globale della form
        RaiseEvent NascondiClessidra()

    End Sub
End Class
