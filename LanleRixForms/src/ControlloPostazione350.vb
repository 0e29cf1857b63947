' Hosts a tabbed editor for one workstation record. CaricaDati initializes the database settings
' once, then either reads the row for the organization and workstation keys into private fields or
' fills defaults when the workstation key equals GUID_NULLO, and hands those values to ten
' subcontrols spread over the tab pages. Switching tabs hides every subcontrol and marks only
' those of the selected page for rendering. SPPostazioneCreaOModifica reads the current values
' back from the subcontrols, not from the private fields, and writes them through the SP object.
' CaricaDati must run before saving, printing or showing the change log, because it creates
' LogiXSP_internal and sets the server, database and keys those calls use.
Imports System.Data.SqlClient
Imports System.Xml.Linq
Imports System.IO
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa

Public Class ControlloPostazione350

#Region "Costanti"
    ''' <summary>
    ''' Tab page names in upper case. TabControlPostazione_Selected upper-cases the selected page's
    ''' Name before comparing, so the designer names match whatever their casing. A page whose name
    ''' matches none of these renders no subcontrol.
    ''' </summary>
    Private Const TAB_PAGE_GENERALE As String = "TABPAGEGENERALE"
    Private Const TAB_PAGE_CENTRI_DI_COSTO As String = "TABPAGECENTRIDICOSTO"
    Private Const TAB_PAGE_SUPPORTO_INTERNO As String = "TABPAGESUPPORTOINTERNO"
    Private Const TAB_PAGE_SUPPORTO_ESTERNO As String = "TABPAGESUPPORTOESTERNO"
    Private Const TAB_PAGE_FLAG As String = "TABPAGEFLAG"
    Private Const TAB_PAGE_DELEGA As String = "TABPAGEDELEGA"
    Private Const TAB_PAGE_DOCUMENTI As String = "TABPAGEDOCUMENTI"
    Private Const TAB_PAGE_NOTE As String = "TABPAGENOTE"
#End Region

#Region "Dichiarazione delle variabili"
    ''' <summary>
    ''' The flag starts True and is cleared at the end of CaricaDatiControllo, or once the defaults
    ''' of a new workstation are loaded. Until then, no ValoriModificati from the subcontrols is passed on.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = True
    ''' <summary>
    ''' Set by the first InizializzaControllo call, after which initialization is skipped. Server,
    ''' database, timeout and the SP object therefore stay as first given, even when CaricaDati is
    ''' called again with other values.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    ''' <summary>
    ''' Connection settings kept from initialization and passed to every subcontrol load, to the
    ''' print dialogs and to the change log dialog.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As Int16
    ''' <summary>
    ''' Created once in InizializzaControllo. It supplies the configuration, the connection string
    ''' for CaricaDatiControllo and the save procedure; after a save, its ErroreProcedura and
    ''' DescrizioneErrore are read to decide the outcome.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix

    ''' <summary>
    ''' Location keys as passed to CaricaDati. The organization and workstation keys select the row,
    ''' and all seven go to the save procedure unchanged.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDArea_internal As Guid
    Private SIDSito_internal As Guid
    Private SIDBuilding_internal As Guid
    Private SIDPiano_internal As Guid
    Private SIDRoom_internal As Guid
    Private SIDPostazione_internal As Guid

    ''' <summary>
    ''' Snapshot of the stored row, filled by CaricaDatiControllo or ResettaDatiControllo and used
    ''' only to seed the subcontrols. Saving reads the subcontrols instead, so user edits never flow
    ''' back into these fields.
    ''' </summary>
    Private SwPublic_internal As Boolean
    Private SIDTipoPostazione_internal As Guid
    Private MatricolaAziendale_internal As String
    Private Prefisso_internal As String
    Private DescrizionePostazione_internal As String
    Private Ruolo_internal As String
    Private Telefono_internal As String
    Private Telefono2_internal As String
    Private TelefonoMobile_internal As String
    Private TelefonoFax_internal As String
    Private TelefonoAbitazione_internal As String
    Private TelefonoAbitazione2_internal As String
    Private EMail_internal As String
    Private Dipartimento_internal As String
    Private LoginUtenteDominioAssociato_internal As String
    ''' <summary>
    ''' Raw image bytes from the database, or Nothing when the column is NULL or after a reset.
    ''' </summary>
    Private ArrayImmagineUtente_internal As Byte()
    Private NotePostazione_internal As String
    Private SIDFlag1Postazione_internal As Guid
    Private NoteFlag1Postazione_internal As String
    Private SIDFlag2Postazione_internal As Guid
    Private NoteFlag2Postazione_internal As String
    Private SIDFlag3Postazione_internal As Guid
    Private NoteFlag3Postazione_internal As String
    Private SIDCentroCosto_internal As Guid
    Private SIDCentroSubCosto_internal As Guid
    Private SIDCentroSubSubCosto_internal As Guid
    Private SIDTipoGruppoSupporto1_internal As Guid
    Private SIDTipoGruppoSupporto2_internal As Guid
    Private SIDGruppoSupporto_internal As Guid
    Private AttivaAssistenza_internal As Boolean
    Private AttivaAggiornamentoAutomatico_internal As Boolean
    Private SIDPostazioneManager_internal As Guid
    Private SIDFornitoreSupporto_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDPriorità_internal As Guid
    Private SIDCopertura_internal As Guid
    ''' <summary>
    ''' Audit values shown on the Note tab. The two operator logins hold a fixed placeholder text
    ''' when the login name comes back NULL.
    ''' </summary>
    Private DataModifica_internal As DateTime
    Private LoginOperatoreModifica_internal As String
    Private DataCreazione_internal As DateTime
    Private LoginOperatoreCreazione_internal As String
#End Region

#Region "Eventi esposti"
    ''' <summary>
    ''' ValoriModificati relays user edits from the subcontrols once the loading flag is clear.
    ''' ValoriSalvati fires only after a save without procedure error.
    ''' RichiestaModificaPuntatorePostazione passes on a workstation key chosen in either delegation
    ''' list.
    ''' </summary>
    Public Event ValoriModificati()
    Public Event ValoriSalvati()
    Public Event RichiestaModificaPuntatorePostazione(ByVal SIDPostazione As Guid)
#End Region

    ''' <summary>
    ''' Runs its body once per instance. It builds the SP object, reads the application
    ''' configuration, drops the two support tabs in the SMALLBUSINESS configuration, hides every
    ''' subcontrol, and then marks only the general data subcontrol for rendering.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        If SwControlloInizializzato_internal = True Then
            Exit Sub
        End If

        ' The flag is set before the work below, so an exception while reading the configuration
        ' still leaves the control marked as initialized, and later calls skip this body.
        SwControlloInizializzato_internal = True

        Me.NomeServer_internal = NomeServer
        Me.NomeDatabase_internal = NomeDatabase
        Me.ConnectionTimeOut_internal = ConnectionTimeOut

        ' The SP object receives only the timeout; server and database are passed on each call, as
        ' on the next line.
        LogiXSP_internal = New SP(ConnectionTimeOut)
        ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(Me.NomeServer_internal, Me.NomeDatabase_internal)

        ' Disposing the two pages removes them, with their content, from the tab control, so the
        ' Selected handler never receives their names in this configuration.
        If ConfigurazioneLanleRix_internal = ConfigurazioneLanleRix.SMALLBUSINESS Then
            TabPageSupportoInterno.Dispose()
            TabPageSupportoEsterno.Dispose()
        End If

        NascondiSottocontrolli()

        Me.ControlloPostazioneDatiRentador350.ControlloDaRenderizzare = True
    End Sub

    'NOTE:
    'Per ridurre i tempi necessari alla renderizzazione dei controlli, i dati delle schede verranno caricati dal TabControl al momento della selezionazione delle singole schede. Per implementare ciò si è fatto ricorso alle funzionalità della classe di gestione.
    'NOTE#2
    'I dati delle varie schede verranno caricati non all'attivazione dei controlli, ma alla chiamata del metodo CaricaDati del controllo, per supportare correttamente il refresh dei dati stesso.
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDArea As Guid, ByVal SIDSito As Guid, ByVal SIDBuilding As Guid, ByVal SIDPiano As Guid, ByVal SIDRoom As Guid, ByVal SIDPostazione As Guid)
        ' Must come first: it creates LogiXSP_internal, whose connection string
        ' CaricaDatiControllo needs. On later calls it returns at once and the new server,
        ' database and timeout are not used.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' The keys are stored before either branch, so the public SID properties, the save and the
        ' print dialog see them even for a new workstation whose key is GUID_NULLO.
        Me.SIDOrganizzazione_internal = SIDOrganizzazione
        Me.SIDArea_internal = SIDArea
        Me.SIDSito_internal = SIDSito
        Me.SIDBuilding_internal = SIDBuilding
        Me.SIDPiano_internal = SIDPiano
        Me.SIDRoom_internal = SIDRoom
        Me.SIDPostazione_internal = SIDPostazione

        ' A workstation key equal to GUID_NULLO means a new record. No query runs, the fields get
        ' their defaults, and the subcontrols are filled from them with the loading flag set, so
        ' the default values pushed in are not relayed as user changes.
        If Me.SIDPostazione_internal = GUID_NULLO Then
            SwControlloInCaricamento_internal = True
            ResettaDatiControllo()
            CaricaDatiSottocontrolli()
            SwControlloInCaricamento_internal = False
            Exit Sub
        End If

        'La postazione deve essere caricata sicuramente
        CaricaDatiControllo()
        'Ora vengono caricati i dati delle varie schede del TabControl
        CaricaDatiSottocontrolli()
    End Sub

    ''' <summary>
    ''' Focus always goes to the general data subcontrol, whichever tab is currently selected.
    ''' </summary>
    Public Sub SetFocusIniziale()
        Me.ControlloPostazioneDatiRentador350.SetFocusIniziale()
    End Sub

    ''' <summary>
    ''' Saves by reading every value straight from the subcontrols, trimming most texts, turning the
    ''' user image into bytes and calling the SP save procedure with an empty CustomValues element.
    ''' Returns True when the procedure reports no error. On error, the description is shown in a
    ''' message box and ValoriSalvati is not raised.
    ''' </summary>
    Public Function SPPostazioneCreaOModifica() As Boolean
        'Dichiarazione della variabile specifica della SP
        Dim xmlParamAggiuntivi As New XElement("CustomValues")

        'Gestione della scrittura dei dati dell'utente
        'Vengono trasformate le immagini in array
        Dim ImgStream = New MemoryStream
        ' The image is written in its own RawFormat, so the stored bytes keep the format the image
        ' came in. ImgStream.ToArray then hands the whole buffer to the procedure. ImmagineUtente
        ' must be set, otherwise this call throws before anything is saved.
        Me.ControlloPostazioneDatiRentador350.ImmagineUtente.Save(ImgStream, Me.ControlloPostazioneDatiRentador350.ImmagineUtente.RawFormat)

        ' Arguments are positional and must follow the procedure's parameter order. The manager
        ' key comes from the workstation chooser, assistance from the internal support subcontrol
        ' and automatic update from the general data subcontrol. The workstation key goes as
        ' loaded, GUID_NULLO for a new record.
        LogiXSP_internal.SPPostazioneCreaOModifica(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, Me.ControlloPostazioneDatiRentador350.SwPublic, False, Me.ControlloPostazioneDatiRentador350.SIDTipoPostazioneSelezionato, Me.ControlloPostazioneDatiRentador350.MatricolaAziendale.Trim, Me.ControlloPostazioneDatiRentador350.Prefisso.Trim, Me.ControlloPostazioneDatiRentador350.DescrizionePostazione.Trim, Me.ControlloPostazioneDatiRentador350.Ruolo.Trim, True, Me.ControlloPostazioneDatiRentador350.LoginUtenteDominioAssociato.Trim, ImgStream.ToArray, Me.ControlloPostazioneDatiRentador350.Telefono.Trim, Me.ControlloPostazioneDatiRentador350.Telefono2.Trim, Me.ControlloPostazioneDatiRentador350.TelefonoMobile.Trim, Me.ControlloPostazioneDatiRentador350.TelefonoFax, Me.ControlloPostazioneDatiRentador350.TelefonoAbitazione, Me.ControlloPostazioneDatiRentador350.TelefonoAbitazione2.Trim, Me.ControlloPostazioneDatiRentador350.eMail.Trim, "", Me.ControlloPostazioneDatiRentador350.Dipartimento.Trim, Me.ControlloGenericoCentriDiCosto350.SIDCentroCostoSelezionato, Me.ControlloGenericoCentriDiCosto350.SIDCentroSubCostoSelezionato, Me.ControlloGenericoCentriDiCosto350.SIDCentroSubSubCostoSelezionato, Me.ControlloGenericoSupportoInterno350.AttivaAssistenza, Me.ControlloPostazioneDatiRentador350.AttivaAggiornamentoAutomatico, Me.ControlloGenericoSceltaPostazione350.SIDPostazioneSelezionato, Me.ControlloGenericoSupportoEsterno350.SIDFornitore, Me.ControlloGenericoSupportoEsterno350.SIDContratto, Me.ControlloGenericoSupportoEsterno350.SIDPriorità, Me.ControlloGenericoSupportoEsterno350.SIDCopertura, Me.ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto1, Me.ControlloGenericoSupportoInterno350.SIDTipoGruppoSupporto2, Me.ControlloGenericoSupportoInterno350.SIDGruppoSupporto, Me.ControlloPostazioneFlag350.SIDFlag1PostazioneSelezionato, Me.ControlloPostazioneFlag350.NoteFlag1Postazione.Trim, Me.ControlloPostazioneFlag350.SIDFlag2PostazioneSelezionato, Me.ControlloPostazioneFlag350.NoteFlag2Postazione.Trim, Me.ControlloPostazioneFlag350.SIDFlag3PostazioneSelezionato, Me.ControlloPostazioneFlag350.NoteFlag3Postazione.Trim, Me.ControlloGenericoNote350.Note.Trim, DATA_DUMMY, xmlParamAggiuntivi)

        ' The outcome is taken from the SP object's error state rather than from a return value.
        ' The same flag drives the event, the message box and the function result.
        If LogiXSP_internal.ErroreProcedura = False Then
            RaiseEvent ValoriSalvati()
        Else
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return Not LogiXSP_internal.ErroreProcedura
    End Function

    ''' <summary>
    ''' Lets the user pick a workstation print module for the current organization. If that dialog
    ''' returns True, it opens the print preview for this workstation with the chosen module.
    ''' </summary>
    Public Sub StampaSchedaPostazione()
        Dim FormSceltaModuloStampa As New FormSceltaModuloStampa350
        Dim SIDOrganizzazionePerModuloStampa As Guid = GUID_NULLO
        Dim SIDModuloStampa As Guid = GUID_NULLO
        Dim NomeModuloStampa As String = ""

        ' The locals start as the current organization, an empty module key and an empty name. The
        ' same three variables passed to the chooser are then passed to the preview.
        SIDOrganizzazionePerModuloStampa = Me.SIDOrganizzazione_internal
        SIDModuloStampa = GUID_NULLO

        If FormSceltaModuloStampa.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, SIDOrganizzazionePerModuloStampa, SIDModuloStampa, NomeModuloStampa, TipoModulo.MODULO_STAMPA_POSTAZIONE) Then
            'Qui bisogna caricare il form che poi caricherà l'anteprima di stampa
            Dim FormAnteprimaStampa As New FormAnteprimaDiStampa
            ' Passes a fixed Version 3.5.0 with the module data. The control's own organization
            ' and workstation key are passed separately from the module's organization.
            FormAnteprimaStampa.ShowDialogConDatiPerModuloPostazione(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, New Version(3, 5, 0), SIDOrganizzazionePerModuloStampa, SIDModuloStampa, NomeModuloStampa, Me.SIDOrganizzazione_internal, Me.SIDPostazione)
        End If
    End Sub

    ''' <summary>
    ''' Shows FormLogModifiche for the current organization and workstation keys; for a new record
    ''' the workstation key is GUID_NULLO.
    ''' </summary>
    Public Sub MostraElencoModifiche()
        Dim FormElencoModifichePostazione As New FormLogModifiche
        FormElencoModifichePostazione.ShowDialogConDatiModifichePostazione(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazione_internal)
    End Sub

    ''' <summary>
    ''' Sets the localized tab titles and chains the subcontrols' TabIndex after the parent's. With
    ''' a parent TabIndex of 4, the ten subcontrols get 5 through 14 in the order below, which is
    ''' not the order of the tab pages. Me.Parent must be set when Load fires.
    ''' </summary>
    Private Sub ControlloPostazione350_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        Dim TabIndexSuccessivo As Int32 = Me.Parent.TabIndex + 1

        Me.ControlloPostazioneDatiRentador350.TabIndex = TabIndexSuccessivo
        TabIndexSuccessivo += 1

        Me.ControlloGenericoSceltaPostazione350.TabIndex = TabIndexSuccessivo
        TabIndexSuccessivo += 1

        Me.ControlloGenericoCentriDiCosto350.TabIndex = TabIndexSuccessivo
        TabIndexSuccessivo += 1

        Me.ControlloGenericoNote350.TabIndex = TabIndexSuccessivo
        TabIndexSuccessivo += 1

        Me.ControlloGenericoSupportoInterno350.TabIndex = TabIndexSuccessivo
        TabIndexSuccessivo += 1

        Me.ControlloGenericoSupportoEsterno350.TabIndex = TabIndexSuccessivo
        TabIndexSuccessivo += 1

        Me.ControlloPostazioneFlag350.TabIndex = TabIndexSuccessivo
        TabIndexSuccessivo += 1

        Me.ControlloPostazionePostazioniAssistenti350.TabIndex = TabIndexSuccessivo
        TabIndexSuccessivo += 1

        Me.ControlloPostazionePostazioniAssistite350.TabIndex = TabIndexSuccessivo
        TabIndexSuccessivo += 1

        Me.ControlloPostazioneDocumenti350.TabIndex = TabIndexSuccessivo

    End Sub

    ''' <summary>
    ''' Tab titles come from the resources and follow the UI culture. The page Name values used in
    ''' TabControlPostazione_Selected are left untouched, which keeps the Select Case working in any
    ''' language.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        Me.TabPageGenerale.Text = My.Resources.Generale
        Me.TabPageCentriDiCosto.Text = My.Resources.Centri_di_costo
        Me.TabPageSupportoInterno.Text = My.Resources.Supporto_interno
        Me.TabPageSupportoEsterno.Text = My.Resources.Supporto_esterno
        Me.TabPageFlag.Text = My.Resources.Flag
        Me.TabPageDelega.Text = My.Resources.Delega
        Me.TabPageDocumenti.Text = My.Resources.Documenti
        Me.TabPageNote.Text = My.Resources.Note
    End Sub

    ''' <summary>
    ''' Each tab switch first hides all ten subcontrols and then marks only those on the new page
    ''' for rendering, so at most two are marked at a time. The wait cursor covers whatever work
    ''' setting ControlloDaRenderizzare triggers.
    ''' </summary>
    Private Sub TabControlPostazione_Selected(sender As Object, e As System.Windows.Forms.TabControlEventArgs) Handles TabControlPostazione.Selected
        'Mi premunisco di nascondere tutti i sottocontrolli
        NascondiSottocontrolli()
        Me.Cursor = Cursors.WaitCursor

        ' The cost center page shows both the manager chooser and the cost centers. The delegation
        ' page shows both delegation lists.
        Select Case e.TabPage.Name.ToUpper
            Case TAB_PAGE_GENERALE
                Me.ControlloPostazioneDatiRentador350.ControlloDaRenderizzare = True
            Case TAB_PAGE_CENTRI_DI_COSTO
                Me.ControlloGenericoSceltaPostazione350.ControlloDaRenderizzare = True
                Me.ControlloGenericoCentriDiCosto350.ControlloDaRenderizzare = True
            Case TAB_PAGE_SUPPORTO_INTERNO
                Me.ControlloGenericoSupportoInterno350.ControlloDaRenderizzare = True
            Case TAB_PAGE_SUPPORTO_ESTERNO
                Me.ControlloGenericoSupportoEsterno350.ControlloDaRenderizzare = True
            Case TAB_PAGE_FLAG
                Me.ControlloPostazioneFlag350.ControlloDaRenderizzare = True
            Case TAB_PAGE_DELEGA
                Me.ControlloPostazionePostazioniAssistenti350.ControlloDaRenderizzare = True
                Me.ControlloPostazionePostazioniAssistite350.ControlloDaRenderizzare = True
            Case TAB_PAGE_DOCUMENTI
                Me.ControlloPostazioneDocumenti350.ControlloDaRenderizzare = True
            Case TAB_PAGE_NOTE
                Me.ControlloGenericoNote350.ControlloDaRenderizzare = True
        End Select

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Reads the Postazioni row for the current organization and workstation into the snapshot
    ''' fields, with the loading flag set for the whole read. Open and execute errors are caught and
    ''' shown, then the fields are reset and the subcontrols disabled; the same happens when no row
    ''' matches. Reader and connection are closed in Finally.
    ''' </summary>
    Private Sub CaricaDatiControllo()
        Dim Count As Int32
        'Variabili necessarie all'accesso al database
        Dim LanleRixConnection As SqlConnection = Nothing
        Dim LanleRixCommand As SqlCommand = Nothing
        Dim LanleRixDataReader As SqlDataReader = Nothing
        Dim LanleRixErrore As Boolean
        Dim LanleRixDescrizioneErrore As String = ""
        Dim sql As String = ""

        'Apro al connessione con il database
        SwControlloInCaricamento_internal = True

        ' The connection string comes from the SP object, so InizializzaControllo must already
        ' have run.
        LanleRixConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDatabase_internal))
        Try
            LanleRixConnection.Open()
        Catch ex As Exception
            LanleRixErrore = True
            LanleRixDescrizioneErrore = ex.Message
        End Try

        'Caricamento dei dati del controllo dal database
        'NOTA: per effetto dell'utilizzo dei sottocontrolli, le query saranno sempre di replica dei dati (NON DEVE MAI ESSERCI PRESENTAZIONE)!!
        sql = "Select SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo,"
        sql = sql + "   Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2,"
        ' The three suser_sname calls turn stored security identifiers into login names and can
        ' yield NULL when no login matches. That is why each login column is read inside its own
        ' Try.
        sql = sql + "   EMail, Dipartimento, suser_sname(SIDUtenteDominioAssociato), ImmagineUtente, NotePostazione,"
        sql = sql + "   SIDFlag1Postazione, NoteFlag1Postazione, SIDFlag2Postazione, NoteFlag2Postazione, SIDFlag3Postazione, NoteFlag3Postazione,"
        sql = sql + "   SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        sql = sql + "   AttivaAssistenza, AttivaAggiornamentoAutomatico, SIDPostazioneManager, SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        sql = sql + "   DataModifica, suser_sname(SIDOperatoreModifica), DataCreazione, suser_sname(SIDOperatoreCreazione)"
        sql = sql + " from Postazioni"
        sql = sql + " where SIDOrganizzazione = @SIDOrganizzazione"
        sql = sql + "   and SIDPostazione = @SIDPostazione"
        LanleRixCommand = New SqlCommand(sql, LanleRixConnection)
        ' Both keys are bound as parameters rather than concatenated into the SQL text.
        LanleRixCommand.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
        LanleRixCommand.Parameters.AddWithValue("@SIDPostazione", Me.SIDPostazione_internal)
        Try
            LanleRixDataReader = LanleRixCommand.ExecuteReader
        Catch ex As Exception
            LanleRixErrore = True
            LanleRixDescrizioneErrore = ex.Message
        End Try
        ' The Finally closes the reader and the connection whatever happens in the read. An
        ' exception from a Get call outside the inner Try blocks, such as GetString or GetGuid on
        ' a NULL column, still propagates to the caller, and in that case the loading flag stays
        ' set.
        Try
        If LanleRixErrore = False Then
            With LanleRixDataReader
                ' HasRows is False when no workstation has these keys in this organization. The
                ' user is told, the fields fall back to the new-record defaults and every
                ' subcontrol has ControlloAbilitato cleared before being filled.
                If .HasRows Then
                    'Leggo i dati solo nel caso in cui sia tornata almeno 1 riga
                    .Read()
                    ' Columns are read by index 0 to 39 in the SELECT order. Inserting a column in
                    ' the query means shifting every later index here. For example, SIDCentroCosto
                    ' is index 23, and the last operator login is index 39.
                    Count = 0

                    Me.SwPublic_internal = .GetBoolean(Count)
                    Count += 1
                    Me.SIDTipoPostazione_internal = .GetGuid(Count)
                    Count += 1
                    Me.MatricolaAziendale_internal = .GetString(Count).Trim
                    Count += 1
                    Me.Prefisso_internal = .GetString(Count).Trim
                    Count += 1
                    Me.DescrizionePostazione_internal = .GetString(Count).Trim
                    Count += 1
                    Me.Ruolo_internal = .GetString(Count).Trim
                    Count += 1
                    Me.Telefono_internal = .GetString(Count).Trim
                    Count += 1
                    Me.Telefono2_internal = .GetString(Count).Trim
                    Count += 1
                    Me.TelefonoMobile_internal = .GetString(Count).Trim
                    Count += 1
                    Me.TelefonoFax_internal = .GetString(Count).Trim
                    Count += 1
                    Me.TelefonoAbitazione_internal = .GetString(Count).Trim
                    Count += 1
                    Me.TelefonoAbitazione2_internal = .GetString(Count).Trim
                    Count += 1
                    Me.EMail_internal = .GetString(Count).Trim
                    Count += 1
                    Me.Dipartimento_internal = .GetString(Count).Trim
                    Count += 1
                    ' The associated domain login can be NULL. GetString then throws and the login
                    ' becomes an empty string.
                    Try
                        Me.LoginUtenteDominioAssociato_internal = .GetString(Count).Trim
                    Catch ex As Exception
                        Me.LoginUtenteDominioAssociato_internal = ""
                    End Try
                    Count += 1
                    ' A NULL image comes back as DBNull, which cannot be assigned to a Byte array.
                    ' The exception is swallowed and the field is cleared.
                    Try
                        Me.ArrayImmagineUtente_internal = .GetValue(Count)
                    Catch ex As Exception
                        Me.ArrayImmagineUtente_internal = Nothing
                    End Try
                    Count += 1
                    Me.NotePostazione_internal = .GetString(Count).Trim
                    Count += 1
                    Me.SIDFlag1Postazione_internal = .GetGuid(Count)
                    Count += 1
                    Me.NoteFlag1Postazione_internal = .GetString(Count).Trim
                    Count += 1
                    Me.SIDFlag2Postazione_internal = .GetGuid(Count)
                    Count += 1
                    Me.NoteFlag2Postazione_internal = .GetString(Count).Trim
                    Count += 1
                    Me.SIDFlag3Postazione_internal = .GetGuid(Count)
                    Count += 1
                    Me.NoteFlag3Postazione_internal = .GetString(Count).Trim
                    Count += 1
                    Me.SIDCentroCosto_internal = .GetGuid(Count)
                    Count += 1
                    Me.SIDCentroSubCosto_internal = .GetGuid(Count)
                    Count += 1
                    Me.SIDCentroSubSubCosto_internal = .GetGuid(Count)
                    Count += 1
                    Me.SIDTipoGruppoSupporto1_internal = .GetGuid(Count)
                    Count += 1
                    Me.SIDTipoGruppoSupporto2_internal = .GetGuid(Count)
                    Count += 1
                    Me.SIDGruppoSupporto_internal = .GetGuid(Count)
                    Count += 1
                    Me.AttivaAssistenza_internal = .GetBoolean(Count)
                    Count += 1
                    Me.AttivaAggiornamentoAutomatico_internal = .GetBoolean(Count)
                    Count += 1
                    Me.SIDPostazioneManager_internal = .GetGuid(Count)
                    Count += 1
                    Me.SIDFornitoreSupporto_internal = .GetGuid(Count)
                    Count += 1
                    Me.SIDContratto_internal = .GetGuid(Count)
                    Count += 1
                    Me.SIDPriorità_internal = .GetGuid(Count)
                    Count += 1
                    Me.SIDCopertura_internal = .GetGuid(Count)
                    Count += 1
                    ' The dates are read without a guard, so they must be non-NULL in the row.
                    Me.DataModifica_internal = .GetDateTime(Count)
                    Count += 1
                    ' A NULL operator login falls back to the fixed placeholder text instead of an
                    ' empty string, unlike the associated domain login above.
                    Try
                        LoginOperatoreModifica_internal = .GetString(Count).Trim
                    Catch ex As Exception
                        LoginOperatoreModifica_internal = "---\---"
                    End Try
                    Count += 1
                    Me.DataCreazione_internal = .GetDateTime(Count)
                    Count += 1
                    Try
                        LoginOperatoreCreazione_internal = .GetString(Count).Trim
                    Catch ex As Exception
                        LoginOperatoreCreazione_internal = "---\---"
                    End Try
                Else
                    MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    ResettaDatiControllo()
                    DisabilitaSottocontrolli()
                End If
            End With        'Relativo al LanleRixDataReader
        Else
            ' Reached when opening the connection or executing the query failed. The caught
            ' exception message is shown, and the record falls back to defaults with all
            ' subcontrols disabled.
            MsgBox(LanleRixDescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ResettaDatiControllo()
            DisabilitaSottocontrolli()
        End If
        Finally
            ' The reader is Nothing when ExecuteReader threw, hence the check. The connection is
            ' closed unconditionally; closing a SqlConnection that never opened has no effect.
            If LanleRixDataReader IsNot Nothing Then LanleRixDataReader.Close()
            LanleRixConnection.Close()
        End Try

        'NOTA FINALE:
        'La renderizzazione completa del controllo viene lasciata ai sottocontrolli e alla gestione dell'evento ValoriModificati che sarà gestito nei metodi che lo generano
        SwControlloInCaricamento_internal = False
    End Sub

    ''' <summary>
    ''' Defaults for a new workstation, also applied when the row is missing or the read fails.
    ''' Lookup keys point at GUID_SISTEMA, the manager at GUID_NULLO, the type at
    ''' GUID_POSTAZIONE_PREDEFINITA and the description at the localized new-workstation text. Both
    ''' activation flags are True and both dates are DATA_DUMMY.
    ''' </summary>
    Private Sub ResettaDatiControllo()
        Me.SwPublic_internal = False
        Me.SIDTipoPostazione_internal = GUID_POSTAZIONE_PREDEFINITA
        Me.MatricolaAziendale_internal = ""
        Me.Prefisso_internal = ""
        Me.DescrizionePostazione_internal = My.Resources.Nuova_postazione
        Me.Ruolo_internal = ""
        Me.Telefono_internal = ""
        Me.Telefono2_internal = ""
        Me.TelefonoMobile_internal = ""
        Me.TelefonoFax_internal = ""
        Me.TelefonoAbitazione_internal = ""
        Me.TelefonoAbitazione2_internal = ""
        Me.EMail_internal = ""
        Me.Dipartimento_internal = ""
        Me.LoginUtenteDominioAssociato_internal = ""
        Me.ArrayImmagineUtente_internal = Nothing
        Me.NotePostazione_internal = ""
        Me.SIDFlag1Postazione_internal = GUID_SISTEMA
        Me.NoteFlag1Postazione_internal = ""
        Me.SIDFlag2Postazione_internal = GUID_SISTEMA
        Me.NoteFlag2Postazione_internal = ""
        Me.SIDFlag3Postazione_internal = GUID_SISTEMA
        Me.NoteFlag3Postazione_internal = ""
        Me.SIDCentroCosto_internal = GUID_SISTEMA
        Me.SIDCentroSubCosto_internal = GUID_SISTEMA
        Me.SIDCentroSubSubCosto_internal = GUID_SISTEMA
        Me.SIDTipoGruppoSupporto1_internal = GUID_SISTEMA
        Me.SIDTipoGruppoSupporto2_internal = GUID_SISTEMA
        Me.SIDGruppoSupporto_internal = GUID_SISTEMA
        Me.AttivaAssistenza_internal = True
        Me.AttivaAggiornamentoAutomatico_internal = True
        Me.SIDPostazioneManager_internal = GUID_NULLO
        Me.SIDFornitoreSupporto_internal = GUID_SISTEMA
        Me.SIDContratto_internal = GUID_SISTEMA
        Me.SIDPriorità_internal = GUID_SISTEMA
        Me.SIDCopertura_internal = GUID_SISTEMA
        Me.DataModifica_internal = DATA_DUMMY
        LoginOperatoreModifica_internal = ""
        Me.DataCreazione_internal = DATA_DUMMY
        LoginOperatoreCreazione_internal = ""
    End Sub

    ''' <summary>
    ''' Clears only ControlloDaRenderizzare on all ten subcontrols. DisabilitaSottocontrolli clears
    ''' ControlloAbilitato instead, and neither touches the other's property.
    ''' </summary>
    Private Sub NascondiSottocontrolli()
        Me.ControlloPostazioneDatiRentador350.ControlloDaRenderizzare = False
        Me.ControlloGenericoSceltaPostazione350.ControlloDaRenderizzare = False
        Me.ControlloGenericoCentriDiCosto350.ControlloDaRenderizzare = False
        Me.ControlloGenericoNote350.ControlloDaRenderizzare = False
        Me.ControlloGenericoSupportoInterno350.ControlloDaRenderizzare = False
        Me.ControlloGenericoSupportoEsterno350.ControlloDaRenderizzare = False
        Me.ControlloPostazioneFlag350.ControlloDaRenderizzare = False
        Me.ControlloPostazionePostazioniAssistite350.ControlloDaRenderizzare = False
        Me.ControlloPostazionePostazioniAssistenti350.ControlloDaRenderizzare = False
        Me.ControlloPostazioneDocumenti350.ControlloDaRenderizzare = False
    End Sub

    ''' <summary>
    ''' Called from the two failure branches of CaricaDatiControllo, before CaricaDati fills the
    ''' subcontrols with the defaults.
    ''' </summary>
    Private Sub DisabilitaSottocontrolli()
        Me.ControlloPostazioneDatiRentador350.ControlloAbilitato = False
        Me.ControlloGenericoSceltaPostazione350.ControlloAbilitato = False
        Me.ControlloGenericoCentriDiCosto350.ControlloAbilitato = False
        Me.ControlloGenericoNote350.ControlloAbilitato = False
        Me.ControlloGenericoSupportoInterno350.ControlloAbilitato = False
        Me.ControlloGenericoSupportoEsterno350.ControlloAbilitato = False
        Me.ControlloPostazioneFlag350.ControlloAbilitato = False
        Me.ControlloPostazionePostazioniAssistite350.ControlloAbilitato = False
        Me.ControlloPostazionePostazioniAssistenti350.ControlloAbilitato = False
        Me.ControlloPostazioneDocumenti350.ControlloAbilitato = False
    End Sub

    ''' <summary>
    ''' Pushes the snapshot into all ten subcontrols, whatever tab is selected, so a later save
    ''' finds every subcontrol filled even for tabs never opened. The last three receive only the
    ''' keys and read their own data.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolli()
        CaricaDatiSottocontrolloDatiRentador()
        CaricaDatiSottocontrolloSceltaPostazioneManager()
        CaricaDatiSottocontrolloCentriDiCosto()
        CaricaDatiSottocontrolloNote()
        CaricaDatiSottocontrolloSupportoInterno()
        CaricaDatiSottocontrolloSupportoEsterno()
        CaricaDatiSottocontrolloFlag()
        CaricaDatiSottocontrolloPostazioniAssistite()
        CaricaDatiSottocontrolloPostazioniAssistenti()
        CaridaDatiSottocontrolloDocumenti()
    End Sub

    ''' <summary>
    ''' Twenty-one positional arguments, many of them Strings. Swapping two of them would still
    ''' compile and mix fields, so keep them in the subcontrol's parameter order when editing.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloDatiRentador()
        Me.ControlloPostazioneDatiRentador350.CaricaDati(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.AttivaAggiornamentoAutomatico_internal, Me.SwPublic_internal, Me.SIDTipoPostazione_internal, Me.Prefisso_internal, Me.DescrizionePostazione_internal, Me.Ruolo_internal, Me.MatricolaAziendale_internal, Me.LoginUtenteDominioAssociato_internal, Me.ArrayImmagineUtente_internal, Me.EMail_internal, Me.Telefono_internal, Me.Telefono2_internal, Me.TelefonoMobile_internal, Me.TelefonoFax_internal, Me.TelefonoAbitazione_internal, Me.TelefonoAbitazione2_internal, Me.Dipartimento_internal)
    End Sub

    ''' <summary>
    ''' Passes the localized Manager text together with the current manager key, which is GUID_NULLO
    ''' for a new record.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloSceltaPostazioneManager()
        Me.ControlloGenericoSceltaPostazione350.CaricaDati(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, My.Resources.Manager, Me.SIDPostazioneManager_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloCentriDiCosto()
        Me.ControlloGenericoCentriDiCosto350.CaricaDati(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDCentroCosto_internal, Me.SIDCentroSubCosto_internal, Me.SIDCentroSubSubCosto_internal)
    End Sub

    ''' <summary>
    ''' The Note tab receives the workstation notes with the audit dates and logins. For a new
    ''' record these are DATA_DUMMY and empty strings.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloNote()
        Me.ControlloGenericoNote350.CaricaDati(Me.NotePostazione_internal, Me.DataModifica_internal, Me.LoginOperatoreModifica_internal, Me.DataCreazione_internal, Me.LoginOperatoreCreazione_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloSupportoInterno()
        Me.ControlloGenericoSupportoInterno350.CaricaDati(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.AttivaAssistenza_internal, Me.SIDTipoGruppoSupporto1_internal, Me.SIDTipoGruppoSupporto2_internal, Me.SIDGruppoSupporto_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloSupportoEsterno()
        Me.ControlloGenericoSupportoEsterno350.CaricaDati(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDFornitoreSupporto_internal, Me.SIDContratto_internal, Me.SIDPriorità_internal, Me.SIDCopertura_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloFlag()
        Me.ControlloPostazioneFlag350.CaricaDati(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDFlag1Postazione_internal, Me.NoteFlag1Postazione_internal, Me.SIDFlag2Postazione_internal, Me.NoteFlag2Postazione_internal, Me.SIDFlag3Postazione_internal, Me.NoteFlag3Postazione_internal)
    End Sub

    ''' <summary>
    ''' The delegation lists and the documents receive only the workstation key, which is GUID_NULLO
    ''' for a new record.
    ''' </summary>
    Private Sub CaricaDatiSottocontrolloPostazioniAssistite()
        Me.ControlloPostazionePostazioniAssistite350.CaricaDati(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDPostazione_internal)
    End Sub

    Private Sub CaricaDatiSottocontrolloPostazioniAssistenti()
        Me.ControlloPostazionePostazioniAssistenti350.CaricaDati(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDPostazione_internal)
    End Sub

    Private Sub CaridaDatiSottocontrolloDocumenti()
        Me.ControlloPostazioneDocumenti350.CaricaDati(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDPostazione_internal)
    End Sub

    ''' <summary>
    ''' The seven location key properties return what the last CaricaDati call received.
    ''' </summary>
    Public ReadOnly Property SIDOrganizzazione As Guid
        Get
            Return SIDOrganizzazione_internal
        End Get
    End Property

    Public ReadOnly Property SIDArea As Guid
        Get
            Return SIDArea_internal
        End Get
    End Property

    Public ReadOnly Property SIDSito As Guid
        Get
            Return SIDSito_internal
        End Get
    End Property

    Public ReadOnly Property SIDBuilding As Guid
        Get
            Return SIDBuilding_internal
        End Get
    End Property

    Public ReadOnly Property SIDPiano As Guid
        Get
            Return SIDPiano_internal
        End Get
    End Property

    Public ReadOnly Property SIDRoom As Guid
        Get
            Return SIDRoom_internal
        End Get
    End Property

    Public ReadOnly Property SIDPostazione As Guid
        Get
            Return SIDPostazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Unlike the key properties, these four read the general data subcontrol. They return the
    ''' user's current edits rather than the loaded snapshot.
    ''' </summary>
    Public ReadOnly Property Prefisso As String
        Get
            Return Me.ControlloPostazioneDatiRentador350.Prefisso
        End Get
    End Property

    Public ReadOnly Property DescrizionePostazione As String
        Get
            Return Me.ControlloPostazioneDatiRentador350.DescrizionePostazione
        End Get
    End Property

    Public ReadOnly Property Ruolo As String
        Get
            Return Me.ControlloPostazioneDatiRentador350.Ruolo
        End Get
    End Property

    Public ReadOnly Property SIDTipoPostazione As Guid
        Get
            Return Me.ControlloPostazioneDatiRentador350.SIDTipoPostazioneSelezionato
        End Get
    End Property

    Private Sub ControlloPostazioneDatiRentador350_Load(sender As Object, e As EventArgs) Handles ControlloPostazioneDatiRentador350.Load
    End Sub

    ''' <summary>
    ''' Each of the seven relays raises ValoriModificati only while the loading flag is clear.
    ''' Values pushed in while the flag is set are therefore not reported to the host as user edits.
    ''' </summary>
    Private Sub ControlloPostazioneDatiRentador350_ValoriModificati() Handles ControlloPostazioneDatiRentador350.ValoriModificati
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloGenericoSceltaPostazione350_ValoriModificati() Handles ControlloGenericoSceltaPostazione350.ValoriModificati
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloGenericoCentriDiCosto350_ValoriModificati() Handles ControlloGenericoCentriDiCosto350.ValoriModificati
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloGenericoSupportoInterno350_ValoriModificati() Handles ControlloGenericoSupportoInterno350.ValoriModificati
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloGenericoSupportoEsterno350_ValoriModificati() Handles ControlloGenericoSupportoEsterno350.ValoriModificati
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloPostazioneFlag350_ValoriModificati() Handles ControlloPostazioneFlag350.ValoriModificati
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ControlloGenericoNote350_ValoriModificati() Handles ControlloGenericoNote350.ValoriModificati
        If SwControlloInCaricamento_internal = False Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Both delegation lists report the chosen workstation key under the same event, so the host
    ''' receives the key without knowing which list sent it.
    ''' </summary>
    Private Sub ControlloPostazionePostazioniAssistenti350_RichiestaModificaPuntatoreOggetto(ByVal SIDOggetto As System.Guid) Handles ControlloPostazionePostazioniAssistenti350.RichiestaModificaPuntatoreOggetto
        RaiseEvent RichiestaModificaPuntatorePostazione(SIDOggetto)
    End Sub

    Private Sub ControlloPostazionePostazioniAssistite350_RichiestaModificaPuntatoreOggetto(ByVal SIDOggetto As System.Guid) Handles ControlloPostazionePostazioniAssistite350.RichiestaModificaPuntatoreOggetto
        RaiseEvent RichiestaModificaPuntatorePostazione(SIDOggetto)
    End Sub

    Private Sub ControlloGenericoSupportoInterno350_Load(sender As Object, e As EventArgs) Handles ControlloGenericoSupportoInterno350.Load

    End Sub
End Class
