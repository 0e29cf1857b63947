' Shows a modal log window that opens one support call for each object in a list and records the
' outcome of each attempt as a row in a one-column grid. ShowDialogConDati creates the helpers
' once, copies every call parameter into private fields and then shows the dialog. The Load
' handler reads those fields and, for each object, resolves supplier, contract and support group
' either from the passed values or from per-object defaults. It then calls the call-creation
' procedure and appends a log row for the result. Calls that open successfully are added to the
' list the caller passed in, which the Close button empties and the show-opened-calls button
' leaves filled. Window size is read from and written back to registry keys.
Imports System.Data.SqlClient

Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures

Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware

''' <summary>
''' Log dialog for multi-object call creation; it is meant to be opened through ShowDialogConDati,
''' because the Load handler depends on fields that only that method fills.
''' </summary>
Public Class FormNuovaChiamataMultiplaLog350
#Region " Variabili pubbliche "
#End Region

#Region " Variabili private "
    ''' <summary>
    ''' Guards InizializzaControllo so the helper objects and connection settings are set only on
    ''' the first call; a later call with a different server or database keeps the first values.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    Private ConnectionTimeOut_internal As Short

    ''' <summary>
    ''' Helpers created in InizializzaControllo: the procedure wrapper that creates calls and
    ''' reports their result, the icon list used for log rows, the shared lookup routines and the
    ''' registry access used for the window size.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni
    Private ChiaviRegistro_internal As ChiaviRegistro

    ''' <summary>
    ''' Organization and call type shared by every call created in the loop and by every log-row
    ''' call object, including those built for failures.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDTipoChiamata_internal As Guid

    ''' <summary>
    ''' Kind of object the SIDs belong to and the list of object SIDs; the list is walked in order,
    ''' one call attempt per element, and also sizes the progress bar.
    ''' </summary>
    Private TipoListaOggetti_internal As TipoOggettoChiamata
    Private ListaSIDOggetti_internal As List(Of Guid)

    ''' <summary>
    ''' Contact and problem data copied from the caller; every created call receives the same
    ''' values, since none of these fields vary per object.
    ''' </summary>
    Private SIDPostazioneContatto_internal As Guid = GUID_NULLO
    Private DescrizioneContattoAlternativo_internal As String = ""
    Private TelefonoContattoAlternativo_internal As String = ""
    Private EMailContattoAlternativo_internal As String = ""
    Private IndirizzoContattoAlternativo_internal As String = ""
    Private NoteContattoAlternativo_internal As String = ""
    Private SIDTipoProblema1_internal As Guid
    Private SIDTipoProblema2_internal As Guid
    Private SIDTipoProblema3_internal As Guid
    Private TitoloProblema_internal As String
    Private NoteProblema_internal As String

    ''' <summary>
    ''' Supplier and contract selection; the first flag takes precedence over the second, and when
    ''' both are False the four SIDs below are used as they stand for every object.
    ''' </summary>
    Private SwNessunFornitoreEContratto_internal As Boolean
    Private SwUsaFornitoreEContrattoPredefinitiPerOggetto_internal As Boolean
    Private SIDFornitoreSupporto_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDCopertura_internal As Guid
    Private SIDPriorità_internal As Guid
    Private CodiceChiamataEsterna_internal As String
    Private DataOraScadenzaAttività_internal As Date

    ''' <summary>
    ''' When True the support group triple is looked up per object; otherwise the three SIDs below
    ''' are applied to every call.
    ''' </summary>
    Private SwUsaGruppoSupportoPredefinitoPerOggetto_internal As Boolean
    Private SIDTipoGruppoSupporto1_internal As Guid
    Private SIDTipoGruppoSupporto2_internal As Guid
    Private SIDGruppoSupporto_internal As Guid

    ''' <summary>
    ''' Flag SIDs with their notes, passed unchanged to every call.
    ''' </summary>
    Private SIDFlag1_internal As Guid
    Private NoteFlag1_internal As String = ""

    Private SIDFlag2_internal As Guid
    Private NoteFlag2_internal As String = ""

    Private SIDFlag3_internal As Guid
    Private NoteFlag3_internal As String = ""

    ''' <summary>
    ''' XML lists of documents and shares sent with each call; the procedure receives the shares
    ''' list before the documents list.
    ''' </summary>
    Private ListaDocumentiXML_internal As XElement
    Private ListaCondivisioniXML_internal As XElement

    ''' <summary>
    ''' Reference to the caller's list, so calls added here are visible to the caller after the
    ''' dialog closes.
    ''' </summary>
    Private ListaChiamateAperte_internal As List(Of OggettoChiamata350)

    ''' <summary>
    ''' The grid's only column, kept so each new row can reuse its default cell font.
    ''' </summary>
    Private ColonnaDescrizioneOperazione_internal As DataGridViewImageAndTextColumn

    ''' <summary>
    ''' Progress bar owned by the caller; this form drives its range, value and visibility during
    ''' Load and hides it at the end.
    ''' </summary>
    Private ProgressBarCaricamentoDati_internal As ProgressBar
#End Region

#Region " Sub & Funzioni "

#Region " Sub & Funzioni - Inizializzazione "
#End Region

#Region " Sub & Funzioni - Set/Get Proprietà "
#End Region

#Region " Sub & Funzioni - Implementazione metodi e proprieta interfaccia grafica "
#End Region

#Region " Sub & Funzioni - Reperimento dati e db "
#End Region

#Region " Sub & Funzioni - Gestione log "
#End Region

#End Region

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
    End Sub

    ''' <summary>
    ''' Stores the connection settings and builds the helper objects; the timeout is handed to both
    ''' the procedure wrapper and the lookup module so their database calls use the same timeout.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
            ChiaviRegistro_internal = New ChiaviRegistro
        End If
    End Sub

    ''' <summary>
    ''' Entry point for callers: initializes, restores the window size, copies every argument into
    ''' the matching field and then blocks in ShowDialog, whose Load event performs all the call
    ''' creation. All fields must be assigned before ShowDialog, because Load reads them
    ''' immediately.
    ''' </summary>
    Friend Sub ShowDialogConDati(ByVal NomeServer As String, _
                                 ByVal NomeDataBase As String, _
                                 ByVal ConnectionTimeOut As Short, _
                                 ByVal SIDOrganizzazione As Guid, _
                                 ByVal SIDTipoChiamata As Guid, _
                                 ByVal TipoListaOggetti As TipoOggettoChiamata, _
                                 ByRef ListaSIDOggetti As List(Of Guid), _
                                 ByVal SIDPostazioneContatto As Guid, _
                                 ByVal DescrizioneContattoAlternativo As String, _
                                 ByVal TelefonoContattoAlternativo As String, _
                                 ByVal EMailContattoAlternativo As String, _
                                 ByVal IndirizzoContattoAlternativo As String, _
                                 ByVal NoteContattoAlternativo As String, _
                                 ByVal SIDTipoProblema1 As Guid, _
                                 ByVal SIDTipoProblema2 As Guid, _
                                 ByVal SIDTipoProblema3 As Guid, _
                                 ByVal TitoloProblema As String, _
                                 ByVal NoteProblema As String, _
                                 ByVal SwNessunFornitoreEContratto As Boolean, _
                                 ByVal SwUsaFornitoreEContrattoPredefinitiPerOggetto As Boolean, _
                                 ByVal SIDFornitoreSupporto As Guid, _
                                 ByVal SIDContratto As Guid, _
                                 ByVal SIDCopertura As Guid, _
                                 ByVal SIDPriorità As Guid, _
                                 ByVal DataOraScadenzaAttività As Date, _
                                 ByVal CodiceChiamataEsterna As String, _
                                 ByVal SwUsaGruppoSupportoPredefinitoPerOggetto As Boolean, _
                                 ByVal SIDTipoGruppoSupporto1 As Guid, _
                                 ByVal SIDTipoGruppoSupporto2 As Guid, _
                                 ByVal SIDGruppoSupporto As Guid, _
                                 ByVal SIDFlag1 As Guid, _
                                 ByVal NoteFlag1 As String, _
                                 ByVal SIDFlag2 As Guid, _
                                 ByVal NoteFlag2 As String, _
                                 ByVal SIDFlag3 As Guid, _
                                 ByVal NoteFlag3 As String, _
                                 ByRef ListaDocumentiXML As XElement, _
                                 ByRef ListaCondivisioniXML As XElement, _
                                 ByRef ProgressBarCaricamento As ProgressBar, _
                                 ByRef ListaChiamateAperte As List(Of OggettoChiamata350))
        ' Must run before the registry reads below, since ChiaviRegistro_internal is created here.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Window size is restored from the registry here and written back in FormClosing, so the
        ' log window keeps its last size across uses.
        Me.Width = ChiaviRegistro_internal.FinestraLog_Width
        Me.Height = ChiaviRegistro_internal.FinestraLog_Height

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata

        TipoListaOggetti_internal = TipoListaOggetti
        ListaSIDOggetti_internal = ListaSIDOggetti

        SIDPostazioneContatto_internal = SIDPostazioneContatto
        DescrizioneContattoAlternativo_internal = DescrizioneContattoAlternativo
        TelefonoContattoAlternativo_internal = TelefonoContattoAlternativo
        EMailContattoAlternativo_internal = EMailContattoAlternativo
        IndirizzoContattoAlternativo_internal = IndirizzoContattoAlternativo
        NoteContattoAlternativo_internal = NoteContattoAlternativo

        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3
        TitoloProblema_internal = TitoloProblema
        NoteProblema_internal = NoteProblema

        SwNessunFornitoreEContratto_internal = SwNessunFornitoreEContratto
        SwUsaFornitoreEContrattoPredefinitiPerOggetto_internal = SwUsaFornitoreEContrattoPredefinitiPerOggetto
        SIDFornitoreSupporto_internal = SIDFornitoreSupporto
        SIDContratto_internal = SIDContratto
        SIDCopertura_internal = SIDCopertura
        SIDPriorità_internal = SIDPriorità
        DataOraScadenzaAttività_internal = DataOraScadenzaAttività
        CodiceChiamataEsterna_internal = CodiceChiamataEsterna

        SwUsaGruppoSupportoPredefinitoPerOggetto_internal = SwUsaGruppoSupportoPredefinitoPerOggetto
        SIDTipoGruppoSupporto1_internal = SIDTipoGruppoSupporto1
        SIDTipoGruppoSupporto2_internal = SIDTipoGruppoSupporto2
        SIDGruppoSupporto_internal = SIDGruppoSupporto

        SIDFlag1_internal = SIDFlag1
        NoteFlag1_internal = NoteFlag1

        SIDFlag2_internal = SIDFlag2
        NoteFlag2_internal = NoteFlag2

        SIDFlag3_internal = SIDFlag3
        NoteFlag3_internal = NoteFlag3

        ListaDocumentiXML_internal = ListaDocumentiXML
        ListaCondivisioniXML_internal = ListaCondivisioniXML

        ' Only the reference is stored; adding or clearing through this field changes the caller's
        ' list object.
        ListaChiamateAperte_internal = ListaChiamateAperte

        ProgressBarCaricamentoDati_internal = ProgressBarCaricamento

        ' Returns only after the form closes, so the caller can inspect ListaChiamateAperte
        ' directly afterwards.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Persists the current size on every close path, whether from either button or the window's
    ''' own close control.
    ''' </summary>
    Private Sub FormNuovaChiamataMultiplaLog350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ChiaviRegistro_internal.FinestraLog_Width = Me.Width
        ChiaviRegistro_internal.FinestraLog_Height = Me.Height
    End Sub

    ''' <summary>
    ''' Does the whole job when the dialog appears: sets texts and tab order, builds the grid
    ''' column, then tries one call per object and logs each result. Variables such as the supplier,
    ''' contract and group SIDs are declared outside the loop and are reassigned by the branches
    ''' inside it for each object.
    ''' </summary>
    Private Sub FormNuovaChiamataMultiplaLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Messaggio As String = ""
        Dim Chiamata As OggettoChiamata350
        Dim SIDOggettoPiattaforma As Guid = GUID_NULLO
        Dim NumeroChiamata As Integer = 0
        Dim AnnoRiferimento As Short = 0
        Dim SwChiamataAperta As Boolean = False
        Dim SIDFornitoreSupportoDB As Guid
        Dim SIDContrattoDB As Guid
        Dim SIDPrioritàDB As Guid
        Dim SIDCoperturaDB As Guid
        Dim SwValoriDefault As Boolean = False
        Dim SIDTipoGruppoSupportoDB1 As Guid
        Dim SIDTipoGruppoSupportoDB2 As Guid
        Dim SIDGruppoSupportoDB As Guid
        Dim SwValoriGruppoSupportoDefault As Boolean = False
        Dim I As Integer = 0
        Dim TabIndex As Integer = 0

        ' Localized texts are set before the grid is built, so the column header and buttons are
        ' translated before any row is shown.
        GlobalizzaControlli()

        ' Tab order is grid, then show-opened-calls, then close.
        TabIndex = 0
        GrigliaDatiVB.TabIndex = TabIndex
        TabIndex += 1
        ButtonMostraChiamateAperte.TabIndex = TabIndex
        TabIndex += 1
        ButtonChiudi.TabIndex = TabIndex

        ' Must precede any AggiungiRigaTabellaMessaggi call, which casts cell 0 to the
        ' image-and-text cell type this column provides.
        AggiungiTestataTabellaMessaggi()

        ' The bar's range is 0 to Count - 1, matching the loop index, so the last object sets the
        ' bar to full.
        ProgressBarCaricamentoDati_internal.Maximum = ListaSIDOggetti_internal.Count - 1
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = True

        ' One attempt per object; a failure on one object adds a log row and moves on to the next
        ' instead of stopping the loop.
        For I = 0 To ListaSIDOggetti_internal.Count - 1
            SIDOggettoPiattaforma = ListaSIDOggetti_internal.Item(CInt(I.ToString))

            ProgressBarCaricamentoDati_internal.Value = I
            ' SwValoriDefault means the supplier and contract values for this object are ready; it
            ' is reset each pass so a previous object's success does not carry over.
            SwValoriDefault = False

            ' Explicit "no supplier and contract" choice: the contract, priority and coverage are
            ' set to GUID_NULLO and the object goes on to the group step.
            If SwNessunFornitoreEContratto_internal Then
                SwValoriDefault = True

                SIDContrattoDB = GUID_NULLO
                SIDPrioritàDB = GUID_NULLO
                SIDCoperturaDB = GUID_NULLO
            ElseIf SwUsaFornitoreEContrattoPredefinitiPerOggetto_internal Then
                ' Per-object defaults are read through the ByRef arguments; a False result leaves
                ' this object without a call and only logs the failure.
                SwValoriDefault = ModuliComuni_internal.LeggiValoriFornitoreEContrattoPredefinitiPerOggetto350(NomeServer_internal, _
                                                                                                               NomeDataBase_internal, _
                                                                                                               ConnectionTimeOut_internal, _
                                                                                                               SIDOrganizzazione_internal, _
                                                                                                               TipoListaOggetti_internal, _
                                                                                                               SIDOggettoPiattaforma, _
                                                                                                               SIDFornitoreSupportoDB, _
                                                                                                               SIDContrattoDB, _
                                                                                                               SIDPrioritàDB, _
                                                                                                               SIDCoperturaDB)
                If Not SwValoriDefault Then
                    Dim TipoMessaggio As Integer = 16
                    Dim StringaMessaggio As String = My.Resources.Errori_durante_la_lettura_del_contratto_predefinito_per_l_oggetto

                    ' Failure rows carry a call object with year 0 and number 0, since no call was
                    ' created for this object.
                    Chiamata = New OggettoChiamata350(SIDOrganizzazione_internal, SIDTipoChiamata_internal, 0, 0)
                    AggiungiRigaTabellaMessaggi(TipoMessaggio, StringaMessaggio, Chiamata)
                End If
            Else
                ' Neither flag set, so the values the caller passed are applied to this object.
                SwValoriDefault = True
                SIDFornitoreSupportoDB = SIDFornitoreSupporto_internal
                SIDContrattoDB = SIDContratto_internal
                SIDPrioritàDB = SIDPriorità_internal
                SIDCoperturaDB = SIDCopertura_internal
            End If

            ' The support group step runs only when supplier and contract were resolved, so a
            ' failed contract lookup skips the group lookup too.
            If SwValoriDefault Then
                SwValoriGruppoSupportoDefault = False

                If SwUsaGruppoSupportoPredefinitoPerOggetto_internal Then
                    ' Same pattern as the contract lookup: the three group SIDs come back through
                    ' ByRef arguments and a False result logs an error row and skips the call.
                    SwValoriGruppoSupportoDefault = ModuliComuni_internal.LeggiValoriGruppiSupportoPredefinitiPerOggetto350(NomeServer_internal, _
                                                                                                                            NomeDataBase_internal, _
                                                                                                                            ConnectionTimeOut_internal, _
                                                                                                                            SIDOrganizzazione_internal, _
                                                                                                                            TipoListaOggetti_internal, _
                                                                                                                            SIDOggettoPiattaforma, _
                                                                                                                            SIDTipoGruppoSupportoDB1, _
                                                                                                                            SIDTipoGruppoSupportoDB2, _
                                                                                                                            SIDGruppoSupportoDB)
                    If Not SwValoriGruppoSupportoDefault Then
                        Dim TipoMessaggio As Integer = 16
                        Dim StringaMessaggio As String = My.Resources.Errori_durante_la_lettura_del_gruppo_di_supporto_predefinito_per_l_oggetto

                        Chiamata = New OggettoChiamata350(SIDOrganizzazione_internal, SIDTipoChiamata_internal, 0, 0)
                        AggiungiRigaTabellaMessaggi(TipoMessaggio, StringaMessaggio, Chiamata)
                    End If
                Else
                    ' The caller's group values are used for every object.
                    SwValoriGruppoSupportoDefault = True
                    SIDTipoGruppoSupportoDB1 = SIDTipoGruppoSupporto1_internal
                    SIDTipoGruppoSupportoDB2 = SIDTipoGruppoSupporto2_internal
                    SIDGruppoSupportoDB = SIDGruppoSupporto_internal
                End If

                If SwValoriGruppoSupportoDefault Then
                    ' Creates the call for this object. The argument order differs from the
                    ' lookup's: coverage comes before priority here, and shares come before
                    ' documents. The outcome is read afterwards from the wrapper's
                    ' ErroreProcedura, NumeroChiamata, AnnoRiferimento, NumeroErroreProcedura and
                    ' DescrizioneErrore properties.
                    Call LogiXSP_internal.SPChiamataCrea_ASYNC(NomeServer_internal, _
                                                               NomeDataBase_internal, _
                                                               False, _
                                                               SIDOrganizzazione_internal, _
                                                               SIDTipoChiamata_internal, _
                                                               TipoListaOggetti_internal, _
                                                               SIDOggettoPiattaforma, _
                                                               SIDPostazioneContatto_internal, _
                                                               DescrizioneContattoAlternativo_internal, _
                                                               TelefonoContattoAlternativo_internal, _
                                                               EMailContattoAlternativo_internal, _
                                                               IndirizzoContattoAlternativo_internal, _
                                                               NoteContattoAlternativo_internal, _
                                                               SIDTipoProblema1_internal, _
                                                               SIDTipoProblema2_internal, _
                                                               SIDTipoProblema3_internal, _
                                                               TitoloProblema_internal, _
                                                               NoteProblema_internal, _
                                                               SIDFornitoreSupportoDB, _
                                                               SIDContrattoDB, _
                                                               SIDCoperturaDB, _
                                                               SIDPrioritàDB, _
                                                               CodiceChiamataEsterna_internal, _
                                                               DataOraScadenzaAttività_internal, _
                                                               SIDTipoGruppoSupportoDB1, _
                                                               SIDTipoGruppoSupportoDB2, _
                                                               SIDGruppoSupportoDB, _
                                                               SIDFlag1_internal, _
                                                               NoteFlag1_internal, _
                                                               SIDFlag2_internal, _
                                                               NoteFlag2_internal, _
                                                               SIDFlag3_internal, _
                                                               NoteFlag3_internal, _
                                                               ListaCondivisioniXML_internal, _
                                                               ListaDocumentiXML_internal)
                    If Not LogiXSP_internal.ErroreProcedura Then
                        ' Records that at least one call was opened; after the loop this is what
                        ' enables the show-opened-calls button.
                        SwChiamataAperta = True
                        NumeroChiamata = CInt(LogiXSP_internal.NumeroChiamata)
                        AnnoRiferimento = CShort(LogiXSP_internal.AnnoRiferimento)

                        ' The call is identified by organization, call type, reference year and
                        ' number returned by the procedure.
                        Chiamata = New OggettoChiamata350(SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento, NumeroChiamata)
                        ' A failure while adding is shown in a message box and the loop continues,
                        ' so the log row below is still written.
                        Try
                            ListaChiamateAperte_internal.Add(Chiamata)
                        Catch ex As Exception
                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try
                        ' With no procedure error, a NumeroErroreProcedura of 20 still counts as
                        ' an opened call but is logged as a warning using DescrizioneErrore. Any
                        ' other value logs an info row with the code built as type code, year and
                        ' number joined by hyphens, for example code X, year 5, number 7 gives
                        ' "X-5-7".
                        If LogiXSP_internal.NumeroErroreProcedura <> 20 Then
                            Messaggio = My.Resources.Ticket_aperto_correttamente & " " & ModuliComuni_internal.LeggiCodiceTipoChiamata(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal) & "-" & CStr(AnnoRiferimento) & "-" & CStr(NumeroChiamata)
                            AggiungiRigaTabellaMessaggi(TipoRigaLog.RIGA_INFO, Messaggio, Chiamata)
                        Else
                            Messaggio = LogiXSP_internal.DescrizioneErrore
                            AggiungiRigaTabellaMessaggi(TipoRigaLog.RIGA_WARNING, Messaggio, Chiamata)
                        End If

                    Else
                        ' Procedure error: the wrapper's description becomes the row text and the
                        ' row carries a year 0, number 0 call, since nothing was opened.
                        Messaggio = LogiXSP_internal.DescrizioneErrore

                        Dim TipoMessaggio As Integer = 2
                        Dim StringaMessaggio As String = Messaggio

                        Chiamata = New OggettoChiamata350(SIDOrganizzazione_internal, SIDTipoChiamata_internal, 0, 0)
                        AggiungiRigaTabellaMessaggi(TipoMessaggio, StringaMessaggio, Chiamata)
                    End If
                End If
            End If
        Next

        ' The button stays in its designer state unless a call was opened.
        If SwChiamataAperta Then
            ButtonMostraChiamateAperte.Enabled = True
        End If
        ProgressBarCaricamentoDati_internal.Visible = False
    End Sub

    ''' <summary>
    ''' Fills the form title and button captions from the localized resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Log_apertura_ticket_multipli

        ButtonMostraChiamateAperte.Text = My.Resources.Mostra_ticket_aperti
        ButtonChiudi.Text = My.Resources.Chiudi_finestra
    End Sub

    ''' <summary>
    ''' Looks up a workstation's description, one chosen phone number and email through the hardware
    ''' item linked to it. The function returns True only when a row is found; otherwise the ByRef
    ''' outputs are left as the caller passed them. Connection or query failures are caught and also
    ''' give False.
    ''' </summary>
    Public Function RecuperaValoriContattoDaPostazione(ByVal SIDOrganizzazione As Guid, _
                                                       ByVal SIDHardware As Guid, _
                                                       ByVal TipoTelefono As TipoTelefono, _
                                                       ByRef DescrizioneContatto As String, _
                                                       ByRef TelefonoContatto As String, _
                                                       ByRef EMailContatto As String) As Boolean
        Dim SwDatoTrovato As Boolean = False
        Dim Query As String = ""
        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim DataReaderDB As SqlDataReader = Nothing
        ' Despite its name, SwOK becomes True when a step fails, and each later step runs only
        ' while it is still False.
        Dim SwOK As Boolean = False

        ' The connection string comes from the procedure wrapper, so this query targets the same
        ' server and database as the created calls.
        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            SwOK = True
            Dim errore As String = ex.Message
        End Try

        If Not SwOK Then
            Query = "Select Postazioni.DescrizionePostazione,"

            ' Picks which phone column is read; the reader below takes ordinal 1 as the phone, so
            ' the select relies on one of these cases adding a column between description and
            ' email.
            Select Case TipoTelefono
                Case Forms.TipoTelefono.TELEFONO
                    Query &= " Postazioni.Telefono,"
                Case Forms.TipoTelefono.TELEFONO2
                    Query &= " Postazioni.Telefono2,"
                Case Forms.TipoTelefono.TELEFONO_MOBILE
                    Query &= " Postazioni.TelefonoMobile,"
                Case Forms.TipoTelefono.TELEFONO_FAX
                    Query &= " Postazioni.TelefonoFax,"
                Case Forms.TipoTelefono.TELEFONO_ABITAZIONE
                    Query &= " Postazioni.TelefonoAbitazione,"
                Case Forms.TipoTelefono.TELEFONO_ABITAZIONE2
                    Query &= " Postazioni.TelefonoAbitazione2,"
            End Select
            Query &= " Postazioni.EMail"

            ' The hardware item is joined to its workstation on both organization and workstation
            ' SID, so a workstation from another organization is never matched.
            Query &= " from Hardware"
            Query &= " inner join Postazioni"
            Query &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            Query &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

            Query &= " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            Query &= "   and Hardware.SIDHardware = @SIDHardware"

            ComandoDB = New SqlCommand(Query, ConnessioneDB)
            ' Both SIDs are sent as strings through parameters rather than being concatenated into
            ' the query text.
            ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            ComandoDB.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)
            Try
                DataReaderDB = ComandoDB.ExecuteReader()
            Catch ex As Exception
                SwOK = True
                Dim errore As String = ex.Message
            End Try

            If Not SwOK Then
                With DataReaderDB
                    ' Only the first row is read; the values are trimmed before being returned.
                    If .HasRows Then
                        .Read()

                        DescrizioneContatto = Trim(.GetString(0))
                        TelefonoContatto = Trim(.GetString(1))
                        EMailContatto = Trim(.GetString(2))

                        SwDatoTrovato = True
                        .Close()
                    End If
                End With
            End If
            ' Reached after either outcome of the query, once the connection has opened.
            ConnessioneDB.Close()
        End If

        Return SwDatoTrovato
    End Function

    ''' <summary>
    ''' Rebuilds the grid with a single image-and-text column whose cells hold a string value;
    ''' Columns.Clear removes any earlier column, so calling it again leaves exactly one.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMessaggi()

        ColonnaDescrizioneOperazione_internal = New DataGridViewImageAndTextColumn

        GrigliaDatiVB.Columns.Clear()

        ColonnaDescrizioneOperazione_internal.ValueType = "".GetType

        ' This font is copied onto each new cell in AggiungiRigaTabellaMessaggi, so it sets the
        ' look of every log row.
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOperazione_internal.HeaderText = My.Resources.Messaggio
        ColonnaDescrizioneOperazione_internal.Name = "ColonnaMessaggio"
        ColonnaDescrizioneOperazione_internal.Visible = True
        ColonnaDescrizioneOperazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOperazione_internal.SortMode = DataGridViewColumnSortMode.Automatic

        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione_internal)
    End Sub

    ''' <summary>
    ''' Appends one log row: the row's Tag keeps the call object, the message type chooses text
    ''' colour and icon, and the message is written into the image-and-text cell.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(ByVal TipoMessaggio As TipoRigaLog, ByVal StringaMessaggio As String, ByRef Chiamata As OggettoChiamata350)
        Dim CampoDescrizioneOperazione As DataGridViewImageAndTextCell

        Dim IndiceRiga As Integer = GrigliaDatiVB.Rows.Add()

        ' The Tag lets later code read the call behind a row; rows for failures hold a call with
        ' year 0 and number 0.
        GrigliaDatiVB.Rows(IndiceRiga).Tag = Chiamata
        CampoDescrizioneOperazione = DirectCast(GrigliaDatiVB.Item(0, IndiceRiga), DataGridViewImageAndTextCell)

        ' Info and warning rows use black text, error rows red; a type matching none of the three
        ' cases gets no icon or colour here.
        Select Case TipoMessaggio
            Case TipoRigaLog.RIGA_INFO
                CampoDescrizioneOperazione.Style.ForeColor = Color.Black
                CampoDescrizioneOperazione.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_LOG_INFO)
            Case TipoRigaLog.RIGA_WARNING
                CampoDescrizioneOperazione.Style.ForeColor = Color.Black
                CampoDescrizioneOperazione.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_LOG_WARNING)
            Case TipoRigaLog.RIGA_ERRORE
                CampoDescrizioneOperazione.Style.ForeColor = Color.Red
                CampoDescrizioneOperazione.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_LOG_ERRORE)
        End Select

        CampoDescrizioneOperazione.Testo = StringaMessaggio
        CampoDescrizioneOperazione.Style.Font = ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Font

        ' Columns are resized only while the new row lies within, or just past, the visible range,
        ' so rows added far below the view do not force a resize each time.
        If IndiceRiga <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + (GrigliaDatiVB.DisplayedRowCount(False))) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If
    End Sub

    ''' <summary>
    ''' Empties the caller's list before closing, so the caller receives no calls to show; the calls
    ''' already created are not affected.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        ListaChiamateAperte_internal.Clear()

        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without clearing, so the caller gets the list of opened calls.
    ''' </summary>
    Private Sub ButtonMostraChiamateAperte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonMostraChiamateAperte.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps the grid ending where the right-hand button panel begins whenever the window is
    ''' resized.
    ''' </summary>
    Private Sub FormNuovaChiamataMultiplaLog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        GrigliaDatiVB.Height = FlowLayoutPanelDestra.Top
    End Sub
End Class
