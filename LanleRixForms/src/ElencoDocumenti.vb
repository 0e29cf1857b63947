Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.Principal
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni.ModuloVersioni
Imports LanleRix.ModuliComuni.ModuloServer


''' <summary>
''' Holds one display context at a time. The SID fields plus TipoVisualizzazione decide which table
''' ComponiStringaQuery reads, and every public delete or view action re-reads those same fields, so
''' the entity must have been loaded before acting on its documents. The two cache fields let the
''' control show documents with no database behind them; rows then come from
''' CacheDocumentiXMLInterna or CacheOggettiDocumento instead of from SQL, and the cache add and
''' delete methods change those collections directly.
''' </summary>
Public Class ElencoDocumenti

#Region "EVENTI"
    ''' <summary>
    ''' Raised only by EliminaDocumentoSelezionatoDaChiamata, just before the call deletion runs, so
    ''' a host form can show a busy indicator while the stored procedure works; no other method in
    ''' this class raises it.
    ''' </summary>
    Public Event MostraClessidra()
    ''' <summary>
    ''' Raised right after the call deletion returns and before its result is checked, so the host
    ''' can drop its busy indicator before any error box from DescrizioneErrore appears.
    ''' </summary>
    Public Event NascondiClessidra()
#End Region

#Region "VARIABILI RENTADOR"
    ''' <summary>
    ''' Set by the first InizializzaControllo call and never cleared. While it is False,
    ''' ComponiStringaQuery and both fallbacks return empty text, VisualizzaDocumentoSelezionato
    ''' leaves at once and CacheDocumentiXML returns an empty ListaVuota element, and each of them
    ''' makes LabelControlloNonInizializzato visible so the user sees why nothing happened.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False
#End Region

#Region "VARIABILI PER LA PERSISTENZA DEI DATI"
    ''' <summary>
    ''' Connection target for every query, deletion and dialog in this class. InizializzaControllo
    ''' writes it only on its first run, but every Aggiungi* method overwrites it directly, so after
    ''' an add the later reloads and deletions use the server and database passed to that add.
    ''' </summary>
    Private NomeServer As String
    Private NomeDataBase As String
    ''' <summary>
    ''' Kept for passing on to the properties dialogs, to the stored-procedure object and to the
    ''' reload methods; the SqlConnection objects created in this class are built only from
    ''' LogiXSP.StringaConnessione(NomeServer, NomeDataBase), which is not given this value.
    ''' </summary>
    Private ConnectionTimeOut As Int16
    ''' <summary>
    ''' Chooses the SQL branch in ComponiStringaQuery and its fallbacks, the dialog in
    ''' VisualizzaDocumentoSelezionato and the cache returned by CacheDocumentiXML. It is written
    ''' only inside InizializzaControllo, so the display type of the first Carica* call stays in
    ''' force for the life of the control, whatever later Carica* methods pass.
    ''' </summary>
    Private TipoVisualizzazione As TipoFinestraDocumenti
#End Region

#Region "VARIABILI LOGIXGEST"
    ''' <summary>
    ''' Created in InizializzaControllo with the connection timeout and Nothing before that. This
    ''' class uses it for the connection string, the database version and the deletion calls; after
    ''' each deletion the code reads its ErroreProcedura flag and shows DescrizioneErrore when the
    ''' flag is True.
    ''' </summary>
    Private LogiXSP As LanleRix.StoredProcedures.SP
    ''' <summary>
    ''' Source of every icon drawn in the grid, through its ImageListDinamica and its index
    ''' constants; it is created only in InizializzaControllo, so the error header and the document
    ''' rows can draw icons only after initialization.
    ''' </summary>
    Private Icone As LanleRix.IconeHardware.Icone
    ''' <summary>
    ''' Read once during initialization and compared with 3.5.0: lower values select the *302
    ''' contract dialogs, the call query without the SIDTipoChiamata filter and empty fallback
    ''' queries, while 3.5.0 or higher selects the *350 dialogs, the filtered query and the two
    ''' fallback views.
    ''' </summary>
    Private VersioneDatabase As Version

    ''' <summary>
    ''' Keys of the record whose documents are listed. Each Carica* method sets only the keys its
    ''' table needs and leaves the rest unchanged, and each ComponiStringaQuery branch reads only
    ''' its own keys, so a stale key in another field has no effect on the current query.
    ''' SIDOrganizzazione is part of every database query in the class.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDGruppoDiServizi As Guid
    Private SIDServizioEnterprise As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDTipoHardware As Guid
    Private SIDProduttoreHardware As Guid
    Private SIDModelloHardware As Guid
    Private SIDHardware As Guid
    Private SIDPostazione As Guid
    Private SIDFornitore As Guid
    Private SIDContratto As Guid

    ''' <summary>
    ''' Call identity used by the TIPO_CHIAMATA queries, by VisualizzaDocumentoSelezionato and by
    ''' the call deletion. CaricaDocumentiChiamata sets these three fields;
    ''' AggiungiDocumentoAChiamata does not, because its parameters of the same names shadow them.
    ''' AnnoRiferimento and NumeroChiamata are numbers and go into the SQL text unquoted.
    ''' </summary>
    Private SIDTipoChiamata As Guid
    Private AnnoRiferimento As Short
    Private NumeroChiamata As Integer
    ''' <summary>
    ''' The three problem-type levels nest: the level 2 table is filtered and deleted by levels 1
    ''' and 2 together, and level 3 by all three levels, so the deeper Carica* and Aggiungi* methods
    ''' take and store every parent key.
    ''' </summary>
    Private SIDTipoProblema1 As Guid
    Private SIDTipoProblema2 As Guid
    Private SIDTipoProblema3 As Guid
#End Region

#Region "VARIABILI PER LA GRIGLIA DEI DATI - TESTATA COLONNE"
    'Testata errore
    Private ColonnaErrore As New DataGridViewImageAndTextColumn

    'Testata documenti
    Private ColonnaDimensioneDocumento As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Image-and-text column whose cells receive the document name and an icon chosen from the link
    ''' flag or from the file extension in AggiungiRigaTabellaDocumenti.
    ''' </summary>
    Private ColonnaNomeDocumento As New DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Image-and-text column whose cells show the operator text beside the fixed IMMAGINE_OPERATORE
    ''' icon; for database rows the text is the login name returned by suser_sname in the query.
    ''' </summary>
    Private ColonnaOperatore As New DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Text column that is given the Date value itself; the Format set in
    ''' AggiungiTestataTabellaDocumenti turns it into abbreviated weekday, day, abbreviated month
    ''' and four-digit year in the current culture when the cell is drawn.
    ''' </summary>
    Private ColonnaDataModifica As New DataGridViewTextBoxColumn
#End Region

#Region "VARIABILI GESTIONE EVENTI GRAFICI"
    ''' <summary>
    ''' True until the first Paint event, which uses it to size columns and rows exactly once after
    ''' the control is first drawn; later paints skip the resize.
    ''' </summary>
    Private SwPrimaVisualizzazione As Boolean = True
#End Region

#Region "VARIABILI PER LA CACHE DEGLI OGGETTI - CACHE XML"
    ' IN QUESTA VARIABILE VIENE MEMORIZZATA LA COLLEZIONE DEI DOCUMENTI SOTTO FORMA DI FILE XML
    Private CacheDocumentiXMLInterna As New XElement("DocumentList")
#End Region

#Region "VARIABILI PER LA CACHE DEGLI OGGETTI - CACHE OGGETTI"
    ' IN QUESTA VARIABILE VIENE MEMORIZZATA LA COLLEZIONE DEI DOCUMENTI SOTTO FORMA DI OGGETTO
    Private CacheOggettiDocumento As New OggettoListaDocumenti
#End Region

#Region "INIZIALIZZAZIONE E RESET DEL CONTROLLO"

    ' ******************************************************************************
    ' Metodo: New
    ' ******************************************************************************
    Public Sub New()

        ' INIZIALIZZO I COMPONENTI
        InitializeComponent()

        ' PULISCO IL CONTROLLO
        ResettaControllo()

    End Sub

    ' ******************************************************************************
    ' Metodo: InizializzaControllo
    ' ******************************************************************************
    Public Sub InizializzaControllo(ByVal NomeServer As String, _
                                    ByVal NomeDatabase As String, _
                                    ByVal ConnectionTimeOut As Int16, _
                                    ByVal TipoVisualizzazione As TipoFinestraDocumenti)

        ' SE IL CONTROLLO NON E' STATO INIZIALIZZATO LO INIZIALIZZO
        If SwControlloInizializzato = False Then

            ' MEMORIZZO FLAG
            SwControlloInizializzato = True

            ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
            Me.NomeServer = NomeServer
            ' Parameters have the same names as the fields, so Me. is needed on the left side;
            ' without it each line would assign a parameter to itself and the fields would stay
            ' empty.
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
            Me.TipoVisualizzazione = TipoVisualizzazione

            ' INIZIALIZZO GLI OGGETTI DI LOGIXGEST
            LogiXSP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            ' The version is fetched once and cached; every later choice between the *302 and *350
            ' paths, and between the two call queries, compares this cached value with 3.5.0.
            ' AggiungiRigaTabellaDocumenti does not use this cached value and fetches the version
            ' again for each row.
            VersioneDatabase = LogiXSP.VersioneRidottaDatabase(NomeServer, NomeDatabase)
            ' Created last in the first initialization; AggiungiTestataAccessoNegato and
            ' AggiungiRigaTabellaDocumenti index its image list, so those methods can run only
            ' after this line has run once.
            Icone = New LanleRix.IconeHardware.Icone

        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: ResettaControllo
    ' ******************************************************************************
    Public Sub ResettaControllo()

        ' PULISCO IL CONTROLLO
        AggiungiTestataTabellaDocumenti()

    End Sub

#End Region

#Region "AGGIUNTA RIMOZIONE DOCUMENTI"

    ' ******************************************************************************
    ' Metodo: AggiungiDocumentoAHardware
    ' ******************************************************************************
    Public Sub AggiungiDocumentoAHardware(ByVal Server As String, _
                                          ByVal DataBase As String, _
                                          ByVal ConnTimeOut As Int16, _
                                          ByVal Organizzazione As Guid, _
                                          ByVal Hardware As Guid)

        ' DICHIARO VARIABILI
        Dim FinestraDocumento As New LanleRix.Forms.FormProprietàDocumento

        ' PASSO LE VARIABILI DI RILIEVO
        NomeServer = Server
        ' Parameter names differ from the fields, so no Me. is needed here. The fields are set
        ' before the dialog opens because the reload below and any later
        ' EliminaDocumentoSelezionatoDaHardware read them from the fields, not from these
        ' parameters.
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        SIDOrganizzazione = Organizzazione
        ' Below, GUID_NULLO as the document SID and an empty info string are passed where
        ' VisualizzaDocumentoSelezionato passes the selected document's SID, so the dialog is
        ' opened with no existing document selected; the list is reloaded only when the dialog
        ' returns True, and a cancelled dialog leaves the grid as it was.
        SIDHardware = Hardware

        ' APRO FORM
        If FinestraDocumento.ShowDialogConDatiHardware(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                       SIDOrganizzazione, SIDHardware, ModuloFunzioni.GUID_NULLO, String.Empty) = True Then
            ' RICARICO DOCUMENTO
            CaricaDocumentiHardware(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware)
        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiungiDocumentoAChiamata
    ' ******************************************************************************
    Public Sub AggiungiDocumentoAChiamata(ByVal NomeServer As String, _
                                          ByVal NomeDataBase As String, _
                                          ByVal ConnectionTimeOut As Int16, _
                                          ByVal SIDOrganizzazione As Guid, _
                                          ByVal SIDTipoChiamata As Guid, _
                                          ByVal AnnoRiferimento As Int16, _
                                          ByVal NumeroChiamata As Integer)

        ' DICHIARO VARIABILI
        Dim FinestraDocumento As New LanleRix.Forms.FormProprietàDocumento

        ' PASSO LE VARIABILI DI RILIEVO
        Me.NomeServer = NomeServer
        ' The Me. prefix matters here because the parameters carry the field names. The call keys
        ' are not copied into fields in this method; they reach the fields only through
        ' CaricaDocumentiChiamata, which runs only when the dialog returns True.
        Me.NomeDataBase = NomeDataBase
        Me.ConnectionTimeOut = ConnectionTimeOut
        ' Stored so that a later EliminaDocumentoSelezionatoDaChiamata or
        ' VisualizzaDocumentoSelezionato uses the same organization even if this dialog is
        ' cancelled.
        Me.SIDOrganizzazione = SIDOrganizzazione

        ' APRO FORM
        If FinestraDocumento.ShowDialogConDatiChiamata(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, _
                                                       Me.SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, ModuloFunzioni.GUID_NULLO, String.Empty) = True Then
            ' RICARICO DOCUMENTO
            CaricaDocumentiChiamata(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione, _
                                    SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiungiDocumentoAServizioEnterprise
    ' ******************************************************************************
    Public Sub AggiungiDocumentoAServizioEnterprise(ByVal NomeServer As String, _
                                                    ByVal NomeDataBase As String, _
                                                    ByVal ConnectionTimeOut As Int16, _
                                                    ByVal SIDOrganizzazione As Guid, _
                                                    ByVal SIDGruppoDiServizi As Guid, _
                                                    ByVal SIDServizioEnterprise As Guid)

        ' DICHIARO VARIABILI
        Dim FinestraDocumento As New LanleRix.Forms.FormProprietàDocumento

        ' PASSO LE VARIABILI DI RILIEVO
        Me.NomeServer = NomeServer
        ' Both service keys are kept in fields, not only passed on, so that
        ' EliminaDocumentoSelezionatoDaServizioEnterprise and VisualizzaDocumentoSelezionato later
        ' target this same group and service even when the dialog is cancelled and no reload
        ' happens.
        Me.NomeDataBase = NomeDataBase
        Me.ConnectionTimeOut = ConnectionTimeOut
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDGruppoDiServizi = SIDGruppoDiServizi
        ' The group and service together identify the record; the standard-documents query filters
        ' on both of them beside the organization.
        Me.SIDServizioEnterprise = SIDServizioEnterprise

        ' APRO FORM
        If FinestraDocumento.ShowDialogConDatiServizioEnterpriseDocumenti(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, _
                                                                          Me.SIDOrganizzazione, Me.SIDGruppoDiServizi, Me.SIDServizioEnterprise, _
                                                                          ModuloFunzioni.GUID_NULLO, String.Empty) = True Then
            ' RICARICO DOCUMENTO
            CaricaDocumentiServizioEnterprise(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione, _
                                              Me.SIDGruppoDiServizi, Me.SIDServizioEnterprise)
        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiungiDocumentoPubblicoAServizioEnterprise
    ' ******************************************************************************
    Public Sub AggiungiDocumentoPubblicoAServizioEnterprise(ByVal NomeServer As String, _
                                                            ByVal NomeDataBase As String, _
                                                            ByVal ConnectionTimeOut As Int16, _
                                                            ByVal SIDOrganizzazione As Guid, _
                                                            ByVal SIDGruppoDiServizi As Guid, _
                                                            ByVal SIDServizioEnterprise As Guid)

        ' DICHIARO VARIABILI
        Dim FinestraDocumento As New LanleRix.Forms.FormProprietàDocumento

        ' PASSO LE VARIABILI DI RILIEVO
        Me.NomeServer = NomeServer
        ' Same steps as the standard service add, but the dialog and the reload use the
        ' public-documents variant, whose query reads
        ' SEGruppiDiServiziServiziEnterpriseDocumentiPubblici instead of the standard table.
        Me.NomeDataBase = NomeDataBase
        Me.ConnectionTimeOut = ConnectionTimeOut
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDGruppoDiServizi = SIDGruppoDiServizi
        ' The public-document deletion later reads these same three keys, so they are stored even
        ' when the dialog is cancelled.
        Me.SIDServizioEnterprise = SIDServizioEnterprise

        ' APRO FORM
        If FinestraDocumento.ShowDialogConDatiServizioEnterpriseDocumentiPubblici(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, _
                                                                                  Me.SIDOrganizzazione, Me.SIDGruppoDiServizi, Me.SIDServizioEnterprise, _
                                                                                  ModuloFunzioni.GUID_NULLO, String.Empty) = True Then
            ' RICARICO DOCUMENTO
            CaricaDocumentiPubbliciServizioEnterprise(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione, _
                                                      Me.SIDGruppoDiServizi, Me.SIDServizioEnterprise)
        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiungiDocumentoAPostazione
    ' ******************************************************************************
    Public Sub AggiungiDocumentoAPostazione(ByVal Server As String, _
                                            ByVal DataBase As String, _
                                            ByVal ConnTimeOut As Int16, _
                                            ByVal Organizzazione As Guid, _
                                            ByVal Postazione As Guid)

        ' DICHIARO VARIABILI
        Dim FinestraDocumento As New LanleRix.Forms.FormProprietàDocumento

        ' PASSO LE VARIABILI DI RILIEVO
        NomeServer = Server
        ' Parameters are named differently from the fields, so plain assignments reach the fields;
        ' the workstation key must be stored before the dialog because the reload and
        ' EliminaDocumentoSelezionatoDaPostazione read the field.
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        SIDOrganizzazione = Organizzazione
        ' The PostazioniDocumenti query filters on organization and this key only.
        SIDPostazione = Postazione

        ' APRO FORM
        If FinestraDocumento.ShowDialogConDatiPostazione(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                         SIDOrganizzazione, SIDPostazione, ModuloFunzioni.GUID_NULLO, String.Empty) = True Then
            ' RICARICO DOCUMENTO
            CaricaDocumentiPostazione(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDPostazione)
        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiungiDocumentoAContratto
    ' ******************************************************************************
    Public Sub AggiungiDocumentoAContratto(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal ConnectionTimeOut As Int16, _
                                           ByVal SIDOrganizzazione As Guid, _
                                           ByVal SIDFornitore As Guid, _
                                           ByVal SIDContratto As Guid)

        ' DICHIARO VARIABILI
        Dim FinestraDocumento As New LanleRix.Forms.FormProprietàDocumento

        ' PASSO LE VARIABILI DI RILIEVO
        Me.NomeServer = NomeServer
        ' SIDFornitore is stored even when the database is below 3.5.0, where neither
        ' ShowDialogConDatiContratto302 nor CaricaDocumentiContratto302 takes it;
        ' EliminaDocumentoSelezionatoDaContratto still passes it to its deletion call.
        Me.NomeDataBase = NomeDataBase
        Me.ConnectionTimeOut = ConnectionTimeOut
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDFornitore = SIDFornitore
        ' VersioneDatabase is set only by InizializzaControllo, so a Carica* call must have
        ' initialized the control before this branch runs. Example: a database reporting 3.4.9
        ' takes the *302 dialog with organization and contract only; 3.5.0 or higher takes the
        ' *350 dialog, which also gets the supplier.
        Me.SIDContratto = SIDContratto

        ' APRO FORM
        If VersioneDatabase < New Version(3, 5, 0) Then
            ' APRO FORM
            If FinestraDocumento.ShowDialogConDatiContratto302(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, _
                                                            Me.SIDOrganizzazione, Me.SIDContratto, ModuloFunzioni.GUID_NULLO, String.Empty) = True Then
                ' RICARICO DOCUMENTO
                CaricaDocumentiContratto302(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione, Me.SIDContratto)
            End If
        Else
            ' APRO FORM
            If FinestraDocumento.ShowDialogConDatiContratto350(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, _
                                                               Me.SIDOrganizzazione, Me.SIDFornitore, Me.SIDContratto, ModuloFunzioni.GUID_NULLO, String.Empty) = True Then
                ' RICARICO DOCUMENTO
                CaricaDocumentiContratto350(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione, Me.SIDFornitore, Me.SIDContratto)
            End If
        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiungiDocumentoATipoProblema1
    ' ******************************************************************************
    Public Sub AggiungiDocumentoATipoProblema1(ByVal NomeServer As String, _
                                               ByVal NomeDataBase As String, _
                                               ByVal ConnectionTimeOut As Int16, _
                                               ByVal SIDOrganizzazione As Guid, _
                                               ByVal SIDTipoProblema1 As Guid)

        ' DICHIARO VARIABILI
        Dim FinestraDocumento As New LanleRix.Forms.FormProprietàDocumento

        ' PASSO LE VARIABILI DI RILIEVO
        Me.NomeServer = NomeServer
        ' Me. is required because the parameters shadow the fields of the same names; the
        ' organization and level 1 key are all that TipiProblema1Documenti is filtered by.
        Me.NomeDataBase = NomeDataBase
        Me.ConnectionTimeOut = ConnectionTimeOut
        Me.SIDOrganizzazione = SIDOrganizzazione
        ' Kept in the field so that EliminaDocumentoSelezionatoDaTipoProblema1 deletes from the
        ' same problem type that was shown.
        Me.SIDTipoProblema1 = SIDTipoProblema1

        ' APRO FORM
        If FinestraDocumento.ShowDialogConDatiTipoProblema1(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, _
                                                            Me.SIDOrganizzazione, Me.SIDTipoProblema1, ModuloFunzioni.GUID_NULLO, String.Empty) = True Then
            ' RICARICO DOCUMENTO
            CaricaDocumentiTipoProblema1(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione, Me.SIDTipoProblema1)
        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiungiDocumentoATipoProblema2
    ' ******************************************************************************
    Public Sub AggiungiDocumentoATipoProblema2(ByVal NomeServer As String, _
                                               ByVal NomeDataBase As String, _
                                               ByVal ConnectionTimeOut As Int16, _
                                               ByVal SIDOrganizzazione As Guid, _
                                               ByVal SIDTipoProblema1 As Guid, _
                                               ByVal SIDTipoProblema2 As Guid)

        ' DICHIARO VARIABILI
        Dim FinestraDocumento As New LanleRix.Forms.FormProprietàDocumento

        ' PASSO LE VARIABILI DI RILIEVO
        Me.NomeServer = NomeServer
        ' Level 1 is stored along with level 2 because TipiProblema2Documenti is queried and
        ' deleted by the pair, not by the level 2 key alone.
        Me.NomeDataBase = NomeDataBase
        Me.ConnectionTimeOut = ConnectionTimeOut
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDTipoProblema1 = SIDTipoProblema1
        Me.SIDTipoProblema2 = SIDTipoProblema2

        ' APRO FORM
        If FinestraDocumento.ShowDialogConDatiTipoProblema2(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, _
                                                            Me.SIDOrganizzazione, Me.SIDTipoProblema1, Me.SIDTipoProblema2, _
                                                            ModuloFunzioni.GUID_NULLO, String.Empty) = True Then
            ' RICARICO DOCUMENTO
            CaricaDocumentiTipoProblema2(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione, _
                                         Me.SIDTipoProblema1, Me.SIDTipoProblema2)
        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiungiDocumentoATipoProblema3
    ' ******************************************************************************
    Public Sub AggiungiDocumentoATipoProblema3(ByVal NomeServer As String, _
                                               ByVal NomeDataBase As String, _
                                               ByVal ConnectionTimeOut As Int16, _
                                               ByVal SIDOrganizzazione As Guid, _
                                               ByVal SIDTipoProblema1 As Guid, _
                                               ByVal SIDTipoProblema2 As Guid, _
                                               ByVal SIDTipoProblema3 As Guid)

        ' DICHIARO VARIABILI
        Dim FinestraDocumento As New LanleRix.Forms.FormProprietàDocumento

        ' PASSO LE VARIABILI DI RILIEVO
        Me.NomeServer = NomeServer
        ' All three levels are stored since TipiProblema3Documenti is filtered on
        ' SIDTipoProblema1, SIDTipoProblema2 and SIDTipoProblema3 together, and the level 3
        ' deletion passes all three.
        Me.NomeDataBase = NomeDataBase
        Me.ConnectionTimeOut = ConnectionTimeOut
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDTipoProblema1 = SIDTipoProblema1
        Me.SIDTipoProblema2 = SIDTipoProblema2
        Me.SIDTipoProblema3 = SIDTipoProblema3

        ' APRO FORM
        If FinestraDocumento.ShowDialogConDatiTipoProblema3(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, _
                                                            Me.SIDOrganizzazione, Me.SIDTipoProblema1, Me.SIDTipoProblema2, _
                                                            Me.SIDTipoProblema3, ModuloFunzioni.GUID_NULLO, String.Empty) = True Then
            ' RICARICO DOCUMENTO
            CaricaDocumentiTipoProblema3(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione, _
                                         Me.SIDTipoProblema1, Me.SIDTipoProblema2, Me.SIDTipoProblema3)
        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiungiDocumentoAFornitore
    ' ******************************************************************************
    Public Sub AggiungiDocumentoAFornitore(ByVal Server As String, _
                                           ByVal DataBase As String, _
                                           ByVal ConnTimeOut As Int16, _
                                           ByVal Organizzazione As Guid, _
                                           ByVal Fornitore As Guid)

        ' DICHIARO VARIABILI
        Dim FinestraDocumento As New LanleRix.Forms.FormProprietàDocumento

        ' PASSO LE VARIABILI DI RILIEVO
        NomeServer = Server
        ' Differently named parameters let these plain assignments reach the fields that the
        ' reload and EliminaDocumentoSelezionatoDaFornitore later read.
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        SIDOrganizzazione = Organizzazione
        ' The FornitoriDocumenti query filters on organization and supplier only.
        SIDFornitore = Fornitore

        ' APRO FORM
        If FinestraDocumento.ShowDialogConDatiFornitore(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                         SIDOrganizzazione, SIDFornitore, ModuloFunzioni.GUID_NULLO, String.Empty) = True Then
            ' RICARICO DOCUMENTO
            CaricaDocumentiFornitore(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDFornitore)
        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiungiDocumentoAOrganizzazione
    ' ******************************************************************************
    Public Sub AggiungiDocumentoAOrganizzazione(ByVal Server As String, _
                                                ByVal DataBase As String, _
                                                ByVal ConnTimeOut As Int16, _
                                                ByVal Organizzazione As Guid)

        ' DICHIARO VARIABILI
        Dim FinestraDocumento As New LanleRix.Forms.FormProprietàDocumento

        ' PASSO LE VARIABILI DI RILIEVO
        NomeServer = Server
        ' Only the organization key is stored, because OrganizzazioniDocumenti is filtered by
        ' SIDOrganizzazione alone and its deletion takes no other record key.
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        SIDOrganizzazione = Organizzazione

        ' APRO FORM
        If FinestraDocumento.ShowDialogConDatiOrganizzazione(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                         SIDOrganizzazione, ModuloFunzioni.GUID_NULLO, String.Empty) = True Then
            ' RICARICO DOCUMENTO
            CaricaDocumentiOrganizzazione(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione)
        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiungiDocumentoACacheXML
    ' ******************************************************************************
    Public Sub AggiungiDocumentoACacheXML(ByVal NomeServer As String, _
                                          ByVal NomeDatabase As String)

        ' DICHIARO VARIABILI
        Dim FinestraDocumento As New LanleRix.Forms.FormProprietàDocumento

        ' PASSO LE VARIABILI DI RILIEVO
        Me.NomeServer = NomeServer
        ' Only server and database are stored; the dialog receives the CacheDocumentiXMLInterna
        ' element itself, and CaricaDocumentiCacheXML then rebuilds the grid from that element
        ' without any SQL.
        Me.NomeDataBase = NomeDatabase

        ' APRO FORM
        If FinestraDocumento.ShowDialogConDatiCacheXML(CacheDocumentiXMLInterna, Me.NomeServer, Me.NomeDataBase, _
                                                       ModuloFunzioni.GUID_NULLO, False, String.Empty) = True Then
            ' RICARICO DOCUMENTO
            CaricaDocumentiCacheXML()
        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiungiDocumentoACacheOggetti
    ' ******************************************************************************
    Public Sub AggiungiDocumentoACacheOggetti(ByVal NomeServer As String, _
                                              ByVal NomeDatabase As String)

        ' DICHIARO VARIABILI
        Dim FinestraDocumento As New LanleRix.Forms.FormProprietàDocumento

        ' PASSO LE VARIABILI DI RILIEVO
        Me.NomeServer = NomeServer
        ' The dialog receives CacheOggettiDocumento and GUID_NULLO, with no link flag or info text
        ' unlike the XML overload; on True the grid is rebuilt from the object cache through
        ' CaricaDocumentiCacheOggetti.
        Me.NomeDataBase = NomeDatabase

        ' APRO FORM
        If FinestraDocumento.ShowDialogConDatiCacheOggetti(CacheOggettiDocumento, Me.NomeServer, Me.NomeDataBase, _
                                                           ModuloFunzioni.GUID_NULLO) = True Then
            ' RICARICO DOCUMENTO
            CaricaDocumentiCacheOggetti()
        End If

    End Sub

#End Region

#Region "ELIMINAZIONE DOCUMENTI"

    ' ******************************************************************************
    ' Metodo: EliminaDocumentoSelezionatoDaHardware
    ' ******************************************************************************
    Public Sub EliminaDocumentoSelezionatoDaHardware()

        ' SE HO SELEZIONATO ALMENO UN DOCUMENTO PROCEDO
        If GrigliaDati.Rows.Count > 0 AndAlso GrigliaDati.CurrentRow.Index >= 0 Then

            ' DICHIARO VARIABILI
            Dim OggettoDocumentoSelezionato As OggettoDocumento

            ' DIMENSIONO VARIABILI
            OggettoDocumentoSelezionato = CType(GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag, OggettoDocumento)

            ' CHIEDO CONFERMA ELIMINAZIONE
            If MsgBox(My.Resources.Confermi_l_eliminazione_del_documento & " '" & _
                      OggettoDocumentoSelezionato.NomeDocumento & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' PASSO LE VARIABILI DI RILIEVO E ALLA PROCEDURA MEMORIZZATA
                LogiXSP.SPDocumentoHardwareElimina(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDHardware, _
                                                   OggettoDocumentoSelezionato.SIDDocumento)

                ' VERIFICO IL RISULTATO
                If LogiXSP.ErroreProcedura = False Then
                    ' RICARICO DOCUMENTO
                    CaricaDocumentiHardware(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware)
                Else
                    ' SEGNALO ERRORE
                    MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            End If

        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: EliminaDocumentoSelezionatoDaChiamata
    ' ******************************************************************************
    Public Sub EliminaDocumentoSelezionatoDaChiamata()

        ' DICHIARO VARIABILI
        Dim OggettoDocumentoSelezionato As OggettoDocumento
        ' The workinfo window is the extra step that only call deletion has: the deletion runs
        ' only if the user answers Yes and this window also returns True.
        Dim FinestraPerRegistrazioneModifica As New FormInserimentoWorkinfo350
        ' Starts empty and is handed to the workinfo window; whatever value it holds afterwards is
        ' passed to the deletion call as its text.
        Dim TestoWorkinfo As String = String.Empty
        ' Starts False and is handed to the workinfo window, then passed to the deletion call
        ' alongside the workinfo text.
        Dim SwGeneraEmailInteresseWorkinfo As Boolean = False

        ' SE HO SELEZIONATO ALMENO UN DOCUMENTO PROCEDO
        If GrigliaDati.Rows.Count > 0 AndAlso GrigliaDati.CurrentRow.Index >= 0 Then

            ' DIMENSIONO VARIABILI
            OggettoDocumentoSelezionato = CType(GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag, OggettoDocumento)

            ' CHIEDO CONFERMA ELIMINAZIONE
            If MsgBox(My.Resources.Confermi_l_eliminazione_del_documento & " '" & _
                      OggettoDocumentoSelezionato.NomeDocumento & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' APRO FINESTRA IN CUI RIMETTERE TESTO
                If FinestraPerRegistrazioneModifica.ShowDialogConDati(TestoWorkinfo, SwGeneraEmailInteresseWorkinfo, False) = True Then

                    ' SEGNALO INIZIO TRANSAZIONE
                    RaiseEvent MostraClessidra

                    ' Bracketed by the two busy events; ErroreProcedura and DescrizioneErrore are
                    ' read right after it returns to choose between reloading this call's
                    ' documents and showing the error, and the reload uses the call keys stored in
                    ' the fields by the last CaricaDocumentiChiamata.
                    LogiXSP.SPDocumentoChiamataElimina_ASYNC(NomeServer, NomeDataBase, False, SIDOrganizzazione, _
                                                             SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                                             OggettoDocumentoSelezionato.SIDDocumento, TestoWorkinfo, _
                                                             SwGeneraEmailInteresseWorkinfo)

                    ' SEGNALO FINE TRANSAZIONE
                    RaiseEvent NascondiClessidra

                    ' VERIFICO IL RISULTATO
                    If LogiXSP.ErroreProcedura = False Then
                        ' RICARICO DOCUMENTO
                        CaricaDocumentiChiamata(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata, _
                                               AnnoRiferimento, NumeroChiamata)
                    Else
                        ' SEGNALO ERRORE
                        MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                End If

            End If

        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: EliminaDocumentoSelezionatoDaContratto
    ' ******************************************************************************
    Public Sub EliminaDocumentoSelezionatoDaContratto()

        ' SE HO SELEZIONATO ALMENO UN DOCUMENTO PROCEDO
        If GrigliaDati.Rows.Count > 0 AndAlso GrigliaDati.CurrentRow.Index >= 0 Then

            ' DICHIARO VARIABILI
            Dim OggettoDocumentoSelezionato As OggettoDocumento

            ' DIMENSIONO VARIABILI
            OggettoDocumentoSelezionato = CType(GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag, OggettoDocumento)

            ' CHIEDO CONFERMA ELIMINAZIONE
            If MsgBox(My.Resources.Confermi_l_eliminazione_del_documento & " '" & _
                      OggettoDocumentoSelezionato.NomeDocumento & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' PASSO LE VARIABILI DI RILIEVO E ALLA PROCEDURA MEMORIZZATA
                LogiXSP.SPDocumentoContrattoElimina(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDFornitore, _
                                                    SIDContratto, OggettoDocumentoSelezionato.SIDDocumento)

                ' VERIFICO IL RISULTATO
                If LogiXSP.ErroreProcedura = False Then
                    ' RICARICO DOCUMENTO
                    CaricaDocumentiContratto302(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDContratto)
                Else
                    ' SEGNALO ERRORE
                    MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            End If

        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: EliminaDocumentoSelezionatoDaServizioEnterprise
    ' ******************************************************************************
    Public Sub EliminaDocumentoSelezionatoDaServizioEnterprise()

        ' SE HO SELEZIONATO ALMENO UN DOCUMENTO PROCEDO
        If GrigliaDati.Rows.Count > 0 AndAlso GrigliaDati.CurrentRow.Index >= 0 Then

            ' DICHIARO VARIABILI
            Dim OggettoDocumentoSelezionato As OggettoDocumento

            ' DIMENSIONO VARIABILI
            OggettoDocumentoSelezionato = CType(GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag, OggettoDocumento)

            ' CHIEDO CONFERMA ELIMINAZIONE
            If MsgBox(My.Resources.Confermi_l_eliminazione_del_documento & " '" & _
                      OggettoDocumentoSelezionato.NomeDocumento & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' PASSO LE VARIABILI DI RILIEVO E ALLA PROCEDURA MEMORIZZATA
                LogiXSP.SPDocumentoServizioEnterpriseElimina(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDGruppoDiServizi, _
                                                             SIDServizioEnterprise, OggettoDocumentoSelezionato.SIDDocumento)

                ' VERIFICO IL RISULTATO
                If LogiXSP.ErroreProcedura = False Then
                    ' RICARICO DOCUMENTO
                    CaricaDocumentiServizioEnterprise(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDGruppoDiServizi, _
                                                      SIDServizioEnterprise)
                Else
                    ' SEGNALO ERRORE
                    MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            End If

        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: EliminaDocumentoPubblicoSelezionatoDaServizioEnterprise
    ' ******************************************************************************
    Public Sub EliminaDocumentoPubblicoSelezionatoDaServizioEnterprise()

        ' SE HO SELEZIONATO ALMENO UN DOCUMENTO PROCEDO
        If GrigliaDati.Rows.Count > 0 AndAlso GrigliaDati.CurrentRow.Index >= 0 Then

            ' DICHIARO VARIABILI
            Dim OggettoDocumentoSelezionato As OggettoDocumento

            ' DIMENSIONO VARIABILI
            OggettoDocumentoSelezionato = CType(GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag, OggettoDocumento)

            ' CHIEDO CONFERMA ELIMINAZIONE
            If MsgBox(My.Resources.Confermi_l_eliminazione_del_documento & " '" & _
                      OggettoDocumentoSelezionato.NomeDocumento & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' PASSO LE VARIABILI DI RILIEVO E ALLA PROCEDURA MEMORIZZATA
                LogiXSP.SPDocumentoPubblicoServizioEnterpriseElimina(NomeServer, NomeDataBase, False, SIDOrganizzazione, _
                                                                     SIDGruppoDiServizi, SIDServizioEnterprise, _
                                                                     OggettoDocumentoSelezionato.SIDDocumento)

                ' VERIFICO IL RISULTATO
                If LogiXSP.ErroreProcedura = False Then
                    ' RICARICO DOCUMENTO
                    CaricaDocumentiPubbliciServizioEnterprise(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, _
                                                              SIDGruppoDiServizi, SIDServizioEnterprise)
                Else
                    ' SEGNALO ERRORE
                    MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            End If

        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: EliminaDocumentoSelezionatoDaPostazione
    ' ******************************************************************************
    Public Sub EliminaDocumentoSelezionatoDaPostazione()

        ' SE HO SELEZIONATO ALMENO UN DOCUMENTO PROCEDO
        If GrigliaDati.Rows.Count > 0 AndAlso GrigliaDati.CurrentRow.Index >= 0 Then

            ' DICHIARO VARIABILI
            Dim OggettoDocumentoSelezionato As OggettoDocumento

            ' DIMENSIONO VARIABILI
            OggettoDocumentoSelezionato = CType(GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag, OggettoDocumento)

            ' CHIEDO CONFERMA ELIMINAZIONE
            If MsgBox(My.Resources.Confermi_l_eliminazione_del_documento & " '" & _
                      OggettoDocumentoSelezionato.NomeDocumento & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' PASSO LE VARIABILI DI RILIEVO E ALLA PROCEDURA MEMORIZZATA
                LogiXSP.SPDocumentoPostazioneElimina(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDPostazione, _
                                                     OggettoDocumentoSelezionato.SIDDocumento)

                ' VERIFICO IL RISULTATO
                If LogiXSP.ErroreProcedura = False Then
                    ' RICARICO DOCUMENTO
                    CaricaDocumentiPostazione(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDPostazione)
                Else
                    ' SEGNALO ERRORE
                    MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            End If

        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: EliminaDocumentoSelezionatoDaTipoProblema1
    ' ******************************************************************************
    Public Sub EliminaDocumentoSelezionatoDaTipoProblema1()

        ' SE HO SELEZIONATO ALMENO UN DOCUMENTO PROCEDO
        If GrigliaDati.Rows.Count > 0 AndAlso GrigliaDati.CurrentRow.Index >= 0 Then

            ' DICHIARO VARIABILI
            Dim OggettoDocumentoSelezionato As OggettoDocumento

            ' DIMENSIONO VARIABILI
            OggettoDocumentoSelezionato = CType(GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag, OggettoDocumento)

            ' CHIEDO CONFERMA ELIMINAZIONE
            If MsgBox(My.Resources.Confermi_l_eliminazione_del_documento & " '" & _
                      OggettoDocumentoSelezionato.NomeDocumento & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' PASSO LE VARIABILI DI RILIEVO E ALLA PROCEDURA MEMORIZZATA
                LogiXSP.SPDocumentoTipoProblema1Elimina(NomeServer, NomeDataBase, False, SIDOrganizzazione, _
                                                        SIDTipoProblema1, OggettoDocumentoSelezionato.SIDDocumento)

                ' VERIFICO IL RISULTATO
                If LogiXSP.ErroreProcedura = False Then
                    ' RICARICO DOCUMENTO
                    CaricaDocumentiTipoProblema1(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1)
                Else
                    ' SEGNALO ERRORE
                    MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            End If

        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: EliminaDocumentoSelezionatoDaTipoProblema2
    ' ******************************************************************************
    Public Sub EliminaDocumentoSelezionatoDaTipoProblema2()

        ' SE HO SELEZIONATO ALMENO UN DOCUMENTO PROCEDO
        If GrigliaDati.Rows.Count > 0 AndAlso GrigliaDati.CurrentRow.Index >= 0 Then

            ' DICHIARO VARIABILI
            Dim OggettoDocumentoSelezionato As OggettoDocumento

            ' DIMENSIONO VARIABILI
            OggettoDocumentoSelezionato = CType(GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag, OggettoDocumento)

            ' CHIEDO CONFERMA ELIMINAZIONE
            If MsgBox(My.Resources.Confermi_l_eliminazione_del_documento & " '" & _
                      OggettoDocumentoSelezionato.NomeDocumento & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' PASSO LE VARIABILI DI RILIEVO E ALLA PROCEDURA MEMORIZZATA
                LogiXSP.SPDocumentoTipoProblema2Elimina(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoProblema1, _
                                                        SIDTipoProblema2, OggettoDocumentoSelezionato.SIDDocumento)

                ' VERIFICO IL RISULTATO
                If LogiXSP.ErroreProcedura = False Then
                    ' RICARICO DOCUMENTO
                    CaricaDocumentiTipoProblema2(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, _
                                                 SIDTipoProblema2)
                Else
                    ' SEGNALO ERRORE
                    MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            End If

        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: EliminaDocumentoSelezionatoDaTipoProblema3
    ' ******************************************************************************
    Public Sub EliminaDocumentoSelezionatoDaTipoProblema3()

        ' SE HO SELEZIONATO ALMENO UN DOCUMENTO PROCEDO
        If GrigliaDati.Rows.Count > 0 AndAlso GrigliaDati.CurrentRow.Index >= 0 Then

            ' DICHIARO VARIABILI
            Dim OggettoDocumentoSelezionato As OggettoDocumento

            ' DIMENSIONO VARIABILI
            OggettoDocumentoSelezionato = CType(GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag, OggettoDocumento)

            ' CHIEDO CONFERMA ELIMINAZIONE
            If MsgBox(My.Resources.Confermi_l_eliminazione_del_documento & " '" & _
                      OggettoDocumentoSelezionato.NomeDocumento & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' PASSO LE VARIABILI DI RILIEVO E ALLA PROCEDURA MEMORIZZATA
                LogiXSP.SPDocumentoTipoProblema3Elimina(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoProblema1, _
                                                        SIDTipoProblema2, SIDTipoProblema3, OggettoDocumentoSelezionato.SIDDocumento)

                ' VERIFICO IL RISULTATO
                If LogiXSP.ErroreProcedura = False Then
                    ' RICARICO DOCUMENTO
                    CaricaDocumentiTipoProblema3(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, _
                                                 SIDTipoProblema2, SIDTipoProblema3)
                Else
                    ' SEGNALO ERRORE
                    MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            End If

        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: EliminaDocumentoSelezionatoDaFornitore
    ' ******************************************************************************
    Public Sub EliminaDocumentoSelezionatoDaFornitore()

        ' SE HO SELEZIONATO ALMENO UN DOCUMENTO PROCEDO
        If GrigliaDati.Rows.Count > 0 AndAlso GrigliaDati.CurrentRow.Index >= 0 Then

            ' DICHIARO VARIABILI
            Dim OggettoDocumentoSelezionato As OggettoDocumento

            ' DIMENSIONO VARIABILI
            OggettoDocumentoSelezionato = CType(GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag, OggettoDocumento)

            ' CHIEDO CONFERMA ELIMINAZIONE
            If MsgBox(My.Resources.Confermi_l_eliminazione_del_documento & " '" & _
                      OggettoDocumentoSelezionato.NomeDocumento & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' PASSO LE VARIABILI DI RILIEVO E ALLA PROCEDURA MEMORIZZATA
                LogiXSP.SPDocumentoFornitoreElimina(NomeServer, NomeDataBase, False, SIDOrganizzazione, _
                                                    SIDFornitore, OggettoDocumentoSelezionato.SIDDocumento)

                ' VERIFICO IL RISULTATO
                If LogiXSP.ErroreProcedura = False Then
                    ' RICARICO DOCUMENTO
                    CaricaDocumentiFornitore(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDFornitore)
                Else
                    ' SEGNALO ERRORE
                    MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            End If

        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: EliminaDocumentoSelezionatoDaOrganizzazione
    ' ******************************************************************************
    Public Sub EliminaDocumentoSelezionatoDaOrganizzazione()

        ' SE HO SELEZIONATO ALMENO UN DOCUMENTO PROCEDO
        If GrigliaDati.Rows.Count > 0 AndAlso GrigliaDati.CurrentRow.Index >= 0 Then

            ' DICHIARO VARIABILI
            Dim OggettoDocumentoSelezionato As OggettoDocumento

            ' DIMENSIONO VARIABILI
            OggettoDocumentoSelezionato = CType(GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag, OggettoDocumento)

            ' CHIEDO CONFERMA ELIMINAZIONE
            If MsgBox(My.Resources.Confermi_l_eliminazione_del_documento & " '" & _
                      OggettoDocumentoSelezionato.NomeDocumento & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' PASSO LE VARIABILI DI RILIEVO E ALLA PROCEDURA MEMORIZZATA
                LogiXSP.SPDocumentoOrganizzazioneElimina(NomeServer, NomeDataBase, False, SIDOrganizzazione, _
                                                    OggettoDocumentoSelezionato.SIDDocumento)

                ' VERIFICO IL RISULTATO
                If LogiXSP.ErroreProcedura = False Then
                    ' RICARICO DOCUMENTO
                    CaricaDocumentiOrganizzazione(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione)
                Else
                    ' SEGNALO ERRORE
                    MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            End If

        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: EliminaDocumentoSelezionatoDaCacheXML
    ' ******************************************************************************
    Public Sub EliminaDocumentoSelezionatoDaCacheXML()

        ' SE HO SELEZIONATO ALMENO UN DOCUMENTO PROCEDO
        If GrigliaDati.Rows.Count > 0 AndAlso GrigliaDati.CurrentRow.Index >= 0 Then

            ' DICHIARO VARIABILI
            Dim OggettoDocumentoSelezionato As OggettoDocumento

            ' DIMENSIONO VARIABILI
            OggettoDocumentoSelezionato = CType(GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag, OggettoDocumento)

            ' CHIEDO CONFERMA ELIMINAZIONE
            If MsgBox(My.Resources.Confermi_l_eliminazione_del_documento & " '" & _
                      OggettoDocumentoSelezionato.NomeDocumento & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' CICLO PER TUTTI I DOCUMENTI
                For Each OggettoDocumentoCache As XElement In CacheDocumentiXMLInterna.Elements

                    ' SE TROVO NELLA CACHE UN DOCUMENTO CORRISPONDENTE A QUELLO DA ELIMINARE LO ELIMINO
                    If UCase(OggettoDocumentoCache.Attribute("SIDDocumento").Value.ToString) = _
                        UCase(OggettoDocumentoSelezionato.SIDDocumento.ToString) Then
                        ' Reached when the SIDDocumento attribute and the selected SID are equal
                        ' after both are upper-cased, so an attribute written in either letter
                        ' case matches the lowercase text that Guid.ToString produces.
                        OggettoDocumentoCache.Remove()
                        ' Shown only when a match was found; if no element matches, the grid is
                        ' still rebuilt below but no message appears.
                        MsgBox(My.Resources.L_oggetto_è_stato_eliminato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                        ' Leaving at once removes only the first matching element and stops the
                        ' For Each from going on over the Elements sequence that was just changed.
                        Exit For
                    End If

                Next

                ' AGGIORNA LA LISTA
                CaricaDocumentiCacheXML()

            End If

        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: EliminaDocumentoSelezionatoDaCacheOggetti
    ' ******************************************************************************
    Public Sub EliminaDocumentoSelezionatoDaCacheOggetti()

        ' SE HO SELEZIONATO ALMENO UN DOCUMENTO PROCEDO
        If GrigliaDati.Rows.Count > 0 AndAlso GrigliaDati.CurrentRow.Index >= 0 Then

            ' DICHIARO VARIABILI
            Dim OggettoDocumentoSelezionato As OggettoDocumento

            ' DIMENSIONO VARIABILI
            OggettoDocumentoSelezionato = CType(GrigliaDati.Rows(GrigliaDati.CurrentRow.Index).Tag, OggettoDocumento)

            ' CHIEDO CONFERMA ELIMINAZIONE
            If MsgBox(My.Resources.Confermi_l_eliminazione_del_documento & " '" & _
                      OggettoDocumentoSelezionato.NomeDocumento & "'?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' VERIFICO CHE IL DOCUMENTO ESISTA
                For Each OggettoDocumentoCache As OggettoDocumento In CacheOggettiDocumento.ListaDocumenti

                    ' SE TROVO NELLA CACHE UN DOCUMENTO CORRISPONDENTE A QUELLO DA ELIMINARE LO ELIMINO
                    If OggettoDocumentoCache.SIDDocumento = OggettoDocumentoSelezionato.SIDDocumento Then
                        ' RimuoviDocumento is given the selected SID, which at this point equals
                        ' the cache entry's SID; the loop only decides whether that removal and
                        ' the success message happen.
                        CacheOggettiDocumento.RimuoviDocumento(OggettoDocumentoSelezionato.SIDDocumento)
                        ' Shown only on a match; without one, CaricaDocumentiCacheOggetti below
                        ' still redraws the unchanged list silently.
                        MsgBox(My.Resources.L_oggetto_è_stato_eliminato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                        ' Exiting right after the removal handles only the first match and keeps
                        ' the loop from advancing over a collection it has just changed.
                        Exit For
                    End If

                Next

                ' AGGIORNA LA LISTA
                CaricaDocumentiCacheOggetti()

            End If

        End If

    End Sub

#End Region

#Region "CARICAMENTO DOCUMENTI"

    ' ******************************************************************************
    ' Metodo: OLD_CaricaDocumentiDaDatabase
    ' ******************************************************************************
    Public Sub OLD_CaricaDocumentiDaDatabase(ByVal StringaSQL As String)

        ' DICHIARO
        Dim Connessione As SqlConnection
        ' Runs a single SQL text with no fallback and fills the grid from it; it expects the
        ' column layout ComponiStringaQuery produces: SID, name, link flag, length, operator,
        ' modification date, in that order, read by position.
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        ' SwErrore carries a failure from the connection step to the query step; DescrizioneErrore
        ' keeps the exception message that AggiungiTestataAccessoNegato later shows in place of
        ' the list.
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim SIDDocumento As Guid
        Dim DescrizioneDocumento As String = ""
        Dim IsLink As Boolean
        Dim Lunghezza As Long
        Dim DescrizioneOperatore As String = ""
        Dim DataOperazione As Date

        ' PREPARO LE VARIABILI
        SwErrore = False

        ' CREO LA CONNESSIONE AL DATABASE
        Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDataBase))
        ' A failed Open is not rethrown: the message is stored and the grid is switched to the
        ' error header further down, so callers never receive the exception.
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try
        If SwErrore = False Then
            ' CREO IL COMANDO
            Comando = New SqlCommand(StringaSQL, Connessione)
            ' Runs only on an open connection; if ExecuteReader throws, the query-failure branch
            ' still closes the connection after showing the error header.
            Try
                Reader = Comando.ExecuteReader()
            Catch ex2 As Exception
                SwErrore = True
                DescrizioneErrore = ex2.Message
            End Try
            If SwErrore = False Then
                ' INIZIALIZZO VARIABILI PER LA TESTATA
                AggiungiTestataTabellaDocumenti()
                ' SCORRO LA TABELLA
                With Reader
                    ' AggiungiTestataTabellaDocumenti has already rebuilt the columns, so an empty
                    ' result leaves a grid with headers and no rows rather than the error view.
                    If .HasRows = True Then
                        While .Read
                            SIDDocumento = .GetGuid(0)
                            DescrizioneDocumento = Trim(.GetString(1))
                            IsLink = .GetBoolean(2)
                            ' Length is read as Int64 first, then as Int32, then set to 0; a NULL
                            ' length fails both reads and therefore shows as 0 bytes. Example: an
                            ' Int32 value of 2048 fails the Int64 read, succeeds on the second and
                            ' shows as 2.0 Kb.
                            Try
                                Lunghezza = .GetInt64(3)
                            Catch ex2 As Exception
                                Try
                                    Lunghezza = .GetInt32(3)
                                Catch ex3 As Exception
                                    Lunghezza = 0
                                End Try
                            End Try
                            ' A NULL operator makes GetString throw, and the row shows the text
                            ' ---\--- in the operator column instead.
                            Try
                                DescrizioneOperatore = Trim(.GetString(4))
                            Catch ex As Exception
                                DescrizioneOperatore = "---\---"
                            End Try
                            ' Read with no Try around it, so this column must hold a non-NULL date
                            ' for every row.
                            DataOperazione = .GetDateTime(5)
                            AggiungiRigaTabellaDocumenti(IsLink, SIDDocumento, DescrizioneDocumento, Lunghezza, DescrizioneOperatore, DataOperazione)
                        End While
                    End If
                    ' The reader is closed before the connection; the connection is closed on both
                    ' the success path and the query-failure path.
                    .Close()
                End With
            Else
                AggiungiTestataAccessoNegato(DescrizioneErrore)
            End If
            Connessione.Close()
        Else
            ' Reached only when Open failed; no command was created, so the error header is shown
            ' without any close step.
            AggiungiTestataAccessoNegato(DescrizioneErrore)
        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: CaricaDocumentiDaDatabase
    ' ******************************************************************************
    Public Sub CaricaDocumentiDaDatabase(ByVal StringaSQL As String, ByVal StringaSQLFallback1 As String, _
                                         ByVal StringaSQLFallback2 As String)

        ' DICHIARO
        Dim Connessione As SqlConnection
        ' Same reading logic as OLD_CaricaDocumentiDaDatabase, plus up to two fallback SQL texts
        ' tried in order on the same open connection when the previous query throws.
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader
        ' Tracks whether the most recent step failed; it is reset before each fallback, so only
        ' the last attempted query decides between the document list and the error header.
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim SIDDocumento As Guid
        Dim DescrizioneDocumento As String = ""
        Dim IsLink As Boolean
        Dim Lunghezza As Long
        Dim DescrizioneOperatore As String = ""
        Dim DataOperazione As Date

        ' PREPARO LE VARIABILI
        SwErrore = False

        ' CREO LA CONNESSIONE AL DATABASE
        Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDataBase))
        ' Open failures skip all three queries at once; the fallbacks are tried only for query
        ' failures on a connection that did open.
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try
        If SwErrore = False Then
            ' CREO IL COMANDO
            Comando = New SqlCommand(StringaSQL, Connessione)
            Try
                ' Main query from ComponiStringaQuery; an exception here, not an empty result, is
                ' what triggers the fallback chain.
                Reader = Comando.ExecuteReader()
            Catch ex2 As Exception
                SwErrore = True
                DescrizioneErrore = ex2.Message
            End Try
            ' SE C'E' ERRORE E C'E' IL FALLBACK 1
            If SwErrore = True Then
                ' A blank fallback ends the chain with SwErrore still True, so the message from
                ' the failed main query is what the error header shows. Only TIPO_CHIAMATA on a
                ' database at 3.5.0 or later produces non-empty fallback text.
                If StringaSQLFallback1.Trim <> "" Then
                    ' Cleared before trying the fallback so that success of this query alone is
                    ' enough to show the list.
                    SwErrore = False
                    ' CREO IL COMANDO
                    Comando = New SqlCommand(StringaSQLFallback1, Connessione)
                    Try
                        ' First fallback reads VWListOfTicketsAssignedToMyGroupsAttachments with
                        ' the same columns and filters as the main call query, so the reading loop
                        ' below works unchanged on its rows.
                        Reader = Comando.ExecuteReader()
                    Catch ex2 As Exception
                        SwErrore = True
                        DescrizioneErrore = ex2.Message
                    End Try
                    ' SE C'E' ERRORE E C'E' IL FALLBACK 2
                    If SwErrore = True Then
                        ' Tried only when the first fallback also threw; if this one throws too,
                        ' DescrizioneErrore holds its message, the last of the three.
                        If StringaSQLFallback2.Trim <> "" Then
                            SwErrore = False
                            ' CREO IL COMANDO
                            Comando = New SqlCommand(StringaSQLFallback2, Connessione)
                            Try
                                ' Second fallback reads VWListOfTicketsAssignedToMeAttachments.
                                ' Example: main query throws, fallback 1 throws, fallback 2
                                ' succeeds: SwErrore ends False and the rows shown come from this
                                ' view.
                                Reader = Comando.ExecuteReader()
                            Catch ex2 As Exception
                                SwErrore = True
                                DescrizioneErrore = ex2.Message
                            End Try
                        End If
                    End If
                End If
            End If
            ' LEGGO IL READER
            If SwErrore = False Then
                ' INIZIALIZZO VARIABILI PER LA TESTATA
                AggiungiTestataTabellaDocumenti()
                ' SCORRO LA TABELLA
                With Reader
                    ' Rows are appended one by one, so the grid order follows the ORDER BY
                    ' NomeDocumento of whichever query succeeded, until the user sorts by a
                    ' header.
                    If .HasRows = True Then
                        While .Read
                            SIDDocumento = .GetGuid(0)
                            DescrizioneDocumento = Trim(.GetString(1))
                            IsLink = .GetBoolean(2)
                            ' The three-step read is kept because the length column may come back
                            ' as either integer type; the Long obtained is passed to
                            ' AggiungiRigaTabellaDocumenti, whose size parameter is an Integer, so
                            ' it is converted on that call.
                            Try
                                Lunghezza = .GetInt64(3)
                            Catch ex2 As Exception
                                Try
                                    Lunghezza = .GetInt32(3)
                                Catch ex3 As Exception
                                    Lunghezza = 0
                                End Try
                            End Try
                            ' GetString throws on NULL, and such rows show ---\--- as operator.
                            Try
                                DescrizioneOperatore = Trim(.GetString(4))
                            Catch ex As Exception
                                DescrizioneOperatore = "---\---"
                            End Try
                            ' No Try here: every row of the query that succeeded must carry a date
                            ' in column 5.
                            DataOperazione = .GetDateTime(5)
                            AggiungiRigaTabellaDocumenti(IsLink, SIDDocumento, DescrizioneDocumento, Lunghezza, DescrizioneOperatore, DataOperazione)
                        End While
                    End If
                    ' Closing the reader before Connessione.Close is the order SqlClient expects
                    ' when a reader is open on the connection.
                    .Close()
                End With
            Else
                ' Reached when every attempted query threw; the grid shows the message of the last
                ' one and is disabled.
                AggiungiTestataAccessoNegato(DescrizioneErrore)
            End If
            Connessione.Close()
        Else
            ' Reached when the connection could not be opened; no query was attempted.
            AggiungiTestataAccessoNegato(DescrizioneErrore)
        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: CaricaDocumentiDaCacheXML
    ' ******************************************************************************
    Public Sub CaricaDocumentiDaCacheXML()

        ' DIMENSIONO VARIABILI
        Dim SIDDocumento As Guid
        ' Per-element values filled from the XML attributes before each row is added.
        Dim DescrizioneDocumento As String = ""
        Dim IsLink As Boolean
        Dim Lunghezza As Long
        Dim DescrizioneOperatore As String = ""
        ' Starts at DATA_DUMMY, the same value used when an element's DataModifica text cannot be
        ' converted to a date.
        Dim DataOperazione As Date = ModuloFunzioni.DATA_DUMMY

        ' INIZIALIZZO VARIABILI PER LA TESTATA
        AggiungiTestataTabellaDocumenti()

        ' CICLO PER TUTTI I DOCUMENTI
        For Each OggettoDocumentoCache As XElement In CacheDocumentiXMLInterna.Elements

            ' RICAVO LE VARIABILI DAL CACHE
            SIDDocumento = New Guid(OggettoDocumentoCache.Attribute("SIDDocumento").Value)
            ' Each cache element must carry SIDDocumento, DocumentName, IsLink and Operatore
            ' attributes; a missing one makes Attribute return Nothing and the .Value access
            ' throw, and SIDDocumento must be text that New Guid accepts.
            DescrizioneDocumento = OggettoDocumentoCache.Attribute("DocumentName").Value
            ' Only the exact text 1 counts as a link; any other value, such as 0 or True, makes
            ' the row a file whose icon comes from its extension.
            If OggettoDocumentoCache.Attribute("IsLink").Value = "1" Then IsLink = True Else IsLink = False
            ' Read here but replaced a few lines below, so this attribute's value never reaches
            ' the grid.
            DescrizioneOperatore = OggettoDocumentoCache.Attribute("Operatore").Value
            Try
                ' CDate converts with the current culture; text it cannot convert falls back to
                ' DATA_DUMMY instead of stopping the whole load.
                DataOperazione = CDate(OggettoDocumentoCache.Attribute("DataModifica").Value)
            Catch
                ' After the date, the operator becomes the current Windows account name, so every
                ' cache row shows the user running the program. The size shown is the character
                ' count of the element's text content, not a byte count: an element whose text is
                ' 4096 characters long shows as 4.0 Kb.
                DataOperazione = ModuloFunzioni.DATA_DUMMY
            End Try

            ' NON RICAVABILE IN MODO SEMPLICE
            DescrizioneOperatore = WindowsIdentity.GetCurrent.Name

            ' RICAVO IL VALORE
            Lunghezza = OggettoDocumentoCache.Value.Length

            ' AGGIUNGO RIGA
            AggiungiRigaTabellaDocumenti(IsLink, SIDDocumento, DescrizioneDocumento, Lunghezza, DescrizioneOperatore, DataOperazione)

        Next

    End Sub

    ' ******************************************************************************
    ' Metodo: CaricaDocumentiDaCacheOggetti
    ' ******************************************************************************
    Public Sub CaricaDocumentiDaCacheOggetti()

        ' DIMENSIONO VARIABILI
        Dim SIDDocumento As Guid
        ' Per-document values copied from the object cache before each row is added.
        Dim DescrizioneDocumento As String = ""
        Dim IsLink As Boolean
        Dim Lunghezza As Long
        Dim DescrizioneOperatore As String = ""
        Dim DataOperazione As Date = ModuloFunzioni.DATA_DUMMY

        ' INIZIALIZZO VARIABILI PER LA TESTATA
        AggiungiTestataTabellaDocumenti()

        ' CICLO PER TUTTI I DOCUMENTI
        For Each OggettoDocumentoCache As OggettoDocumento In CacheOggettiDocumento.ListaDocumenti

            ' RIEMPIO LE VARIABILI
            SIDDocumento = OggettoDocumentoCache.SIDDocumento
            ' Every value comes straight from the cache object, so unlike the XML cache the
            ' operator, date and size shown are the ones stored with each document.
            DescrizioneDocumento = OggettoDocumentoCache.NomeDocumento
            IsLink = OggettoDocumentoCache.IsLink
            DescrizioneOperatore = OggettoDocumentoCache.Operatore
            DataOperazione = OggettoDocumentoCache.DataOperazione
            ' Passed on as the size shown in the grid, formatted there by powers of 1024.
            Lunghezza = OggettoDocumentoCache.Lunghezza

            ' AGGIUNGO RIGA
            AggiungiRigaTabellaDocumenti(IsLink, SIDDocumento, DescrizioneDocumento, Lunghezza, DescrizioneOperatore, DataOperazione)

        Next

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiornaListaDocumenti
    ' ******************************************************************************
    Public Sub AggiornaListaDocumenti()

        ' PULISCO IL CONTROLLO SPECIFICO IN QUANTO RICARICO
        GrigliaDati.Rows.Clear()
        ' Clearing is repeated by AggiungiTestataTabellaDocumenti inside the load; the reload
        ' reuses the key fields and TipoVisualizzazione already stored, so it shows the same
        ' record again, and it always takes the database path even when the control is showing a
        ' cache.
        GrigliaDati.Columns.Clear()

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ''' <summary>
    ''' Loads the standard documents of one enterprise service. InizializzaControllo fixes
    ''' TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD only if the control was not yet initialized,
    ''' then the keys are stored and the grid is filled. Every Carica* method keeps this order
    ''' because ComponiStringaQuery reads the fields, so they must be set before the query text is
    ''' composed.
    ''' </summary>
    Public Sub CaricaDocumentiServizioEnterprise(ByVal NomeServer As String, _
                                                 ByVal NomeDataBase As String, _
                                                 ByVal ConnectionTimeOut As Int16, _
                                                 ByVal SIDOrganizzazione As Guid, _
                                                 ByVal SIDGruppoDiServizi As Guid, _
                                                 ByVal SIDServizioEnterprise As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        ' The query arguments are evaluated only after these assignments, so the composed SQL
        ' already carries this group and service.
        Me.SIDGruppoDiServizi = SIDGruppoDiServizi
        Me.SIDServizioEnterprise = SIDServizioEnterprise

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ''' <summary>
    ''' Same steps as CaricaDocumentiServizioEnterprise with
    ''' TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI, which makes ComponiStringaQuery read the
    ''' public-documents table when this is the initializing call.
    ''' </summary>
    Public Sub CaricaDocumentiPubbliciServizioEnterprise(ByVal NomeServer As String, _
                                                         ByVal NomeDataBase As String, _
                                                         ByVal ConnectionTimeOut As Int16, _
                                                         ByVal SIDOrganizzazione As Guid, _
                                                         ByVal SIDGruppoDiServizi As Guid, _
                                                         ByVal SIDServizioEnterprise As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDGruppoDiServizi = SIDGruppoDiServizi
        Me.SIDServizioEnterprise = SIDServizioEnterprise

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ' ******************************************************************************
    ' Metodo: CaricaDocumentiHardware
    ' ******************************************************************************
    Public Sub CaricaDocumentiHardware(ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal ConnectionTimeOut As Int16, _
                                       ByVal SIDOrganizzazione As Guid, _
                                       ByVal SIDHardware As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_HARDWARE)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        ' If the control was first initialized for another display type, only this key changes and
        ' the query stays on that type's table; TIPO_HARDWARE takes effect only when this call is
        ' the one that initializes the control.
        Me.SIDHardware = SIDHardware

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ' ******************************************************************************
    ' Metodo: CaricaDocumentiChiamata
    ' ******************************************************************************
    Public Sub CaricaDocumentiChiamata(ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal ConnectionTimeOut As Int16, _
                                       ByVal SIDOrganizzazione As Guid, _
                                       ByVal SIDTipoChiamata As Guid, _
                                       ByVal AnnoRiferimento As Int16, _
                                       ByVal NumeroChiamata As Integer)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_CHIAMATA)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        ' The three call keys are stored together because the 3.5.0 query and both fallback views
        ' filter on type, year and number; on earlier databases the type key is stored but left
        ' out of the SQL.
        Me.SIDTipoChiamata = SIDTipoChiamata
        Me.AnnoRiferimento = AnnoRiferimento
        Me.NumeroChiamata = NumeroChiamata

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ' ******************************************************************************
    ' Metodo: CaricaDocumentiModelloHardware
    ' ******************************************************************************
    Public Sub CaricaDocumentiModelloHardware(ByVal NomeServer As String, _
                                              ByVal NomeDataBase As String, _
                                              ByVal ConnectionTimeOut As Int16, _
                                              ByVal SIDOrganizzazione As Guid, _
                                              ByVal SIDTipoHardware As Guid, _
                                              ByVal SIDProduttoreHardware As Guid, _
                                              ByVal SIDModelloHardware As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        ' All three hardware keys are stored because ModelliHardwareDocumenti is filtered by type,
        ' producer and model together beside the organization.
        Me.SIDTipoHardware = SIDTipoHardware
        Me.SIDProduttoreHardware = SIDProduttoreHardware
        Me.SIDModelloHardware = SIDModelloHardware

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ' ******************************************************************************
    ' Metodo: CaricaDocumentiContratto302
    ' ******************************************************************************
    Public Sub CaricaDocumentiContratto302(ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal ConnectionTimeOut As Int16, _
                                        ByVal SIDOrganizzazione As Guid, _
                                        ByVal SIDContratto As Guid)


        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_CONTRATTO)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        ' SIDFornitore is left as it was. The TIPO_CONTRATTO query filters on organization and
        ' contract only, so both contract loaders produce the same SQL and differ only in whether
        ' they also store the supplier.
        Me.SIDContratto = SIDContratto

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ''' <summary>
    ''' Same display type as CaricaDocumentiContratto302; the extra supplier key is kept for the
    ''' *350 dialog in VisualizzaDocumentoSelezionato and for
    ''' EliminaDocumentoSelezionatoDaContratto, not for the query.
    ''' </summary>
    Public Sub CaricaDocumentiContratto350(ByVal NomeServer As String, _
                                           ByVal NomeDataBase As String, _
                                           ByVal ConnectionTimeOut As Int16, _
                                           ByVal SIDOrganizzazione As Guid, _
                                           ByVal SIDFornitore As Guid, _
                                           ByVal SIDContratto As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_CONTRATTO)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        ' Stored so the *350 dialog opened from a double-click receives the supplier as well as
        ' the contract.
        Me.SIDFornitore = SIDFornitore
        Me.SIDContratto = SIDContratto

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub


    ' ******************************************************************************
    ' Metodo: CaricaDocumentiPostazione
    ' ******************************************************************************
    Public Sub CaricaDocumentiPostazione(ByVal NomeServer As String, _
                                         ByVal NomeDataBase As String, _
                                         ByVal ConnectionTimeOut As Int16, _
                                         ByVal SIDOrganizzazione As Guid, _
                                         ByVal SIDPostazione As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_POSTAZIONE)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        ' The PostazioniDocumenti branch reads only the organization and this key.
        Me.SIDPostazione = SIDPostazione

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ' ******************************************************************************
    ' Metodo: CaricaDocumentiTipoProblema1
    ' ******************************************************************************
    Public Sub CaricaDocumentiTipoProblema1(ByVal NomeServer As String, _
                                            ByVal NomeDataBase As String, _
                                            ByVal ConnectionTimeOut As Int16, _
                                            ByVal SIDOrganizzazione As Guid, _
                                            ByVal SIDTipoProblema1 As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_PROBLEMA1)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        ' Only level 1 and the organization are needed by the TIPO_PROBLEMA1 branch; the deeper
        ' level fields are left untouched.
        Me.SIDTipoProblema1 = SIDTipoProblema1

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ' ******************************************************************************
    ' Metodo: CaricaDocumentiTipoProblema2
    ' ******************************************************************************
    Public Sub CaricaDocumentiTipoProblema2(ByVal NomeServer As String, _
                                            ByVal NomeDataBase As String, _
                                            ByVal ConnectionTimeOut As Int16, _
                                            ByVal SIDOrganizzazione As Guid, _
                                            ByVal SIDTipoProblema1 As Guid, _
                                            ByVal SIDTipoProblema2 As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_PROBLEMA2)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        ' Both levels are stored since the TIPO_PROBLEMA2 query and deletion filter on the pair.
        Me.SIDTipoProblema1 = SIDTipoProblema1
        Me.SIDTipoProblema2 = SIDTipoProblema2

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ' ******************************************************************************
    ' Metodo: CaricaDocumentiTipoProblema3
    ' ******************************************************************************
    Public Sub CaricaDocumentiTipoProblema3(ByVal NomeServer As String, _
                                            ByVal NomeDataBase As String, _
                                            ByVal ConnectionTimeOut As Int16, _
                                            ByVal SIDOrganizzazione As Guid, _
                                            ByVal SIDTipoProblema1 As Guid, _
                                            ByVal SIDTipoProblema2 As Guid, _
                                            ByVal SIDTipoProblema3 As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_PROBLEMA3)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        ' All three levels feed the TIPO_PROBLEMA3 query, the level 3 dialog and the level 3
        ' deletion.
        Me.SIDTipoProblema1 = SIDTipoProblema1
        Me.SIDTipoProblema2 = SIDTipoProblema2
        Me.SIDTipoProblema3 = SIDTipoProblema3

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ' ******************************************************************************
    ' Metodo: CaricaDocumentiFornitore
    ' ******************************************************************************
    Public Sub CaricaDocumentiFornitore(ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal ConnectionTimeOut As Int16, _
                                        ByVal SIDOrganizzazione As Guid, _
                                        ByVal SIDFornitore As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_FORNITORE)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        ' The FornitoriDocumenti branch filters on organization and this supplier key.
        Me.SIDFornitore = SIDFornitore

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ''' <summary>
    ''' Needs no key beyond the organization, since the TIPO_ORGANIZZAZIONE branch filters
    ''' OrganizzazioniDocumenti on SIDOrganizzazione alone.
    ''' </summary>
    Public Sub CaricaDocumentiOrganizzazione(ByVal NomeServer As String, _
                                             ByVal NomeDataBase As String, _
                                             ByVal ConnectionTimeOut As Int16, _
                                             ByVal SIDOrganizzazione As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ''' <summary>
    ''' Loads documents of one area; this class has no add or delete method for areas, so their
    ''' documents are changed here only through the properties dialog opened by
    ''' VisualizzaDocumentoSelezionato.
    ''' </summary>
    Public Sub CaricaDocumentiArea(ByVal NomeServer As String, _
                                   ByVal NomeDataBase As String, _
                                   ByVal ConnectionTimeOut As Int16, _
                                   ByVal SIDOrganizzazione As Guid, _
                                   ByVal SIDArea As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_AREA)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDArea = SIDArea

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ''' <summary>
    ''' Loads documents of one site into the grid; editing goes through ShowDialogConDatiSito in
    ''' VisualizzaDocumentoSelezionato, which reloads on True.
    ''' </summary>
    Public Sub CaricaDocumentiSito(ByVal NomeServer As String, _
                                   ByVal NomeDataBase As String, _
                                   ByVal ConnectionTimeOut As Int16, _
                                   ByVal SIDOrganizzazione As Guid, _
                                   ByVal SIDSito As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_SITO)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDSito = SIDSito

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ''' <summary>
    ''' Loads documents of one building; like the area, site, floor and room loaders it stores a
    ''' single record key beside the organization.
    ''' </summary>
    Public Sub CaricaDocumentiBuilding(ByVal NomeServer As String, _
                                       ByVal NomeDataBase As String, _
                                       ByVal ConnectionTimeOut As Int16, _
                                       ByVal SIDOrganizzazione As Guid, _
                                       ByVal SIDBuilding As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_BUILDING)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDBuilding = SIDBuilding

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ''' <summary>
    ''' Loads documents of one Piano record from PianiDocumenti; the dialog opened on double-click
    ''' is ShowDialogConDatiPiano with the same keys.
    ''' </summary>
    Public Sub CaricaDocumentiPiano(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal ConnectionTimeOut As Int16, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDPiano As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_PIANO)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDPiano = SIDPiano

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ''' <summary>
    ''' Loads documents of one Room record from RoomsDocumenti; the stored SIDRoom is also what
    ''' ShowDialogConDatiRoom receives on double-click.
    ''' </summary>
    Public Sub CaricaDocumentiRoom(ByVal NomeServer As String, _
                                   ByVal NomeDataBase As String, _
                                   ByVal ConnectionTimeOut As Int16, _
                                   ByVal SIDOrganizzazione As Guid, _
                                   ByVal SIDRoom As Guid)

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, TipoFinestraDocumenti.TIPO_ROOM)

        ' PASSO LE VARIABILI DI RILIEVO ALLE PROPRIETA' PRIVATE DELLA FORM
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDRoom = SIDRoom

        ' CARICO DOCUMENTI
        CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)

    End Sub

    ' ******************************************************************************
    ' Metodo: CaricaDocumentiCacheXML
    ' ******************************************************************************
    Public Sub CaricaDocumentiCacheXML()

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(String.Empty, String.Empty, 0, TipoFinestraDocumenti.CACHE_XML)

        ' CARICO DOCUMENTI
        CaricaDocumentiDaCacheXML()

    End Sub

    ' ******************************************************************************
    ' Metodo: CaricaDocumentiCacheOggetti
    ' ******************************************************************************
    Public Sub CaricaDocumentiCacheOggetti()

        ' INIZIALIZZO CONTROLLO
        InizializzaControllo(String.Empty, String.Empty, 0, TipoFinestraDocumenti.CACHE_OGGETTI)

        ' CARICO DOCUMENTI
        CaricaDocumentiDaCacheOggetti()

    End Sub

#End Region

#Region "STRING BUILDERS"

    ' ******************************************************************************
    ' Metodo: ComponiStringaQuery
    ' Descrizione: compone la stringa SQL per l'estrazione dei dati
    ' ******************************************************************************
    Public Function ComponiStringaQuery() As String

        ' DICHIARO VARIABILI
        Dim StringaCorrente As String = ""

        ' CONTROLLO DA DOVE PROVENGONO I DATI
        If SwControlloInizializzato = False Then

            ' SEGNALO L'ERRORE
            LabelControlloNonInizializzato.Visible = True

        Else

            ' NASCONDO L'ERRORE
            LabelControlloNonInizializzato.Visible = False

            ' SE IL DATABASE VIENE DA LanleRixGest
            Select Case TipoVisualizzazione

                ' The column list is the same in every branch: SID, name, link flag, DATALENGTH of
                ' the stored image as size, the login name that suser_sname returns for
                ' SIDOperatoreModifica, and DataModifica. CaricaDocumentiDaDatabase reads these by
                ' position, so any new branch must keep this order.
                Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE

                    ' POPOLO LA STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from ModelliHardwareDocumenti"
                    ' Each key is inserted as quoted text from Guid.ToString, the 32 hexadecimal
                    ' digits with hyphens, and all four conditions must hold for a row to be
                    ' listed.
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                    StringaCorrente &= "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                    StringaCorrente &= "   and SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' Hardware documents are selected by organization and the single SIDHardware key.
                Case TipoFinestraDocumenti.TIPO_HARDWARE

                    ' POPOLO LE STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from HardwareDocumenti"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDHardware = '" & SIDHardware.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' Call documents use the version to choose between two filters; the same version
                ' test decides whether the fallback queries are empty.
                Case TipoFinestraDocumenti.TIPO_CHIAMATA

                    ' Example: a database reporting 3.4 takes this branch and filters only by
                    ' organization, year and number; 3.5.0 or higher also filters on
                    ' SIDTipoChiamata.
                    If VersioneDatabase < New System.Version(3, 5, 0) Then

                        ' POPOLO LA STRINGHE SQL
                        StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                        StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                        StringaCorrente &= " from StoricoChiamateDocumenti"
                        StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        ' Year and number are numeric and are appended without quotes, so their
                        ' ToString text goes straight into the comparison.
                        StringaCorrente &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                        StringaCorrente &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                        StringaCorrente &= " order by NomeDocumento"

                    Else

                        ' POPOLO LA STRINGHE SQL
                        StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                        StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                        StringaCorrente &= " from StoricoChiamateDocumenti"
                        StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaCorrente &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                        StringaCorrente &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                        StringaCorrente &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                        StringaCorrente &= " order by NomeDocumento"

                    End If

                ' Standard service documents are selected by organization, group and service from
                ' SEGruppiDiServiziServiziEnterpriseDocumenti.
                Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD

                    ' POPOLO LA STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from SEGruppiDiServiziServiziEnterpriseDocumenti"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    StringaCorrente &= "   and SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' Same filter as the standard service branch, but on the public-documents table,
                ' so the two service display types never mix their rows.
                Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI

                    ' POPOLO LA STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from SEGruppiDiServiziServiziEnterpriseDocumentiPubblici"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDGruppoDiServizi = '" & SIDGruppoDiServizi.ToString & "'"
                    StringaCorrente &= "   and SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' Workstation documents are filtered by organization and SIDPostazione.
                Case TipoFinestraDocumenti.TIPO_POSTAZIONE

                    ' POPOLO LA STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from PostazioniDocumenti"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDPostazione = '" & SIDPostazione.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' Both contract loaders land here; the supplier key is not part of the filter, so
                ' the contract key alone picks the rows within the organization.
                Case TipoFinestraDocumenti.TIPO_CONTRATTO

                    ' POPOLO LA STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from ContrattiDocumenti"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDContratto = '" & SIDContratto.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' Level 1 problem-type documents: organization and SIDTipoProblema1.
                Case TipoFinestraDocumenti.TIPO_PROBLEMA1

                    ' POPOLO LA STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from TipiProblema1Documenti"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' Level 2 documents require the level 1 key as well, so a level 2 key stored under
                ' a different level 1 lists nothing.
                Case TipoFinestraDocumenti.TIPO_PROBLEMA2

                    ' POPOLO LA STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from TipiProblema2Documenti"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    StringaCorrente &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' Level 3 documents are filtered by all three problem-type levels together.
                Case TipoFinestraDocumenti.TIPO_PROBLEMA3

                    ' POPOLO LA STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from TipiProblema3Documenti"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    StringaCorrente &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    StringaCorrente &= "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' Supplier documents: organization plus SIDFornitore from FornitoriDocumenti.
                Case TipoFinestraDocumenti.TIPO_FORNITORE
                    ' POPOLO LE STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from FornitoriDocumenti"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' The only branch with a single condition: every document of the organization in
                ' OrganizzazioniDocumenti is listed.
                Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE
                    ' POPOLO LE STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from OrganizzazioniDocumenti"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' Area documents: organization plus SIDArea from AreeDocumenti.
                Case TipoFinestraDocumenti.TIPO_AREA

                    ' POPOLO LE STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from AreeDocumenti"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDArea = '" & SIDArea.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' Site documents: organization plus SIDSito from SitiDocumenti.
                Case TipoFinestraDocumenti.TIPO_SITO
                    ' POPOLO LE STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from SitiDocumenti"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDSito = '" & SIDSito.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' Building documents: organization plus SIDBuilding from BuildingsDocumenti.
                Case TipoFinestraDocumenti.TIPO_BUILDING
                    ' POPOLO LE STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from BuildingsDocumenti"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDBuilding = '" & SIDBuilding.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' Piano documents: organization plus SIDPiano from PianiDocumenti.
                Case TipoFinestraDocumenti.TIPO_PIANO

                    ' POPOLO LE STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from PianiDocumenti"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDPiano = '" & SIDPiano.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

                ' Room documents: organization plus SIDRoom from RoomsDocumenti.
                Case TipoFinestraDocumenti.TIPO_ROOM

                    ' POPOLO LE STRINGHE SQL
                    StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                    StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                    StringaCorrente &= " from RoomsDocumenti"
                    StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaCorrente &= "   and SIDRoom = '" & SIDRoom.ToString & "'"
                    StringaCorrente &= " order by NomeDocumento"

            End Select

        End If

        ' Empty when the control is not initialized, and also for CACHE_XML, CACHE_OGGETTI or any
        ' display type without a branch above.
        Return StringaCorrente

    End Function

    ' ******************************************************************************
    ' Metodo: ComponiStringaQueryFallback1
    ' Descrizione: compone la stringa SQL per l'estrazione dei dati
    ' ******************************************************************************
    Public Function ComponiStringaQueryFallback1() As String

        ' DICHIARO VARIABILI
        Dim StringaCorrente As String = ""

        ' CONTROLLO DA DOVE PROVENGONO I DATI
        If SwControlloInizializzato = False Then

            ' SEGNALO L'ERRORE
            LabelControlloNonInizializzato.Visible = True

        Else

            ' NASCONDO L'ERRORE
            LabelControlloNonInizializzato.Visible = False

            ' SE IL DATABASE VIENE DA LanleRixGest
            Select Case TipoVisualizzazione

                ' Only TIPO_CHIAMATA has a first fallback; every other type returns empty text,
                ' which makes CaricaDocumentiDaDatabase skip straight to the error header when the
                ' main query fails.
                Case TipoFinestraDocumenti.TIPO_CHIAMATA

                    ' Below 3.5.0 there is no fallback, so a failed call query on such a database
                    ' goes directly to the error header.
                    If VersioneDatabase < New System.Version(3, 5, 0) Then

                        ' POPOLO LA STRINGHE SQL
                        StringaCorrente = ""

                    Else

                        ' POPOLO LA STRINGHE SQL
                        StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                        StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                        ' Same columns and filters as the main call query, read from
                        ' VWListOfTicketsAssignedToMyGroupsAttachments, so the reading loop needs
                        ' no change for rows coming from this view.
                        StringaCorrente &= " from VWListOfTicketsAssignedToMyGroupsAttachments"
                        StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaCorrente &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                        StringaCorrente &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                        StringaCorrente &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                        StringaCorrente &= " order by NomeDocumento"

                    End If

                ' Empty text here is what CaricaDocumentiDaDatabase treats as no fallback.
                Case Else

                    ' POPOLO LA STRINGHE SQL
                    StringaCorrente = ""

            End Select

        End If

        ' Empty whenever the main query has no fallback for the current display type or version.
        Return StringaCorrente

    End Function

    ' ******************************************************************************
    ' Metodo: ComponiStringaQueryFallback2
    ' Descrizione: compone la stringa SQL per l'estrazione dei dati
    ' ******************************************************************************
    Public Function ComponiStringaQueryFallback2() As String

        ' DICHIARO VARIABILI
        Dim StringaCorrente As String = ""

        ' CONTROLLO DA DOVE PROVENGONO I DATI
        If SwControlloInizializzato = False Then

            ' SEGNALO L'ERRORE
            LabelControlloNonInizializzato.Visible = True

        Else

            ' NASCONDO L'ERRORE
            LabelControlloNonInizializzato.Visible = False

            ' SE IL DATABASE VIENE DA LanleRixGest
            Select Case TipoVisualizzazione

                ' Mirrors ComponiStringaQueryFallback1 in structure; only the view name differs,
                ' and it is tried only after the first fallback has also thrown.
                Case TipoFinestraDocumenti.TIPO_CHIAMATA

                    ' Pre-3.5.0 databases get no second fallback either, matching the first
                    ' fallback.
                    If VersioneDatabase < New System.Version(3, 5, 0) Then

                        ' POPOLO LA STRINGHE SQL
                        StringaCorrente = ""

                    Else

                        ' POPOLO LA STRINGHE SQL
                        StringaCorrente = "Select SIDDocumento, NomeDocumento, IsLink, DATALENGTH(ImageDocumento),"
                        StringaCorrente &= " suser_sname(SIDOperatoreModifica), DataModifica"
                        ' VWListOfTicketsAssignedToMeAttachments is the last source tried; its
                        ' failure message is the one the error header shows when all three queries
                        ' throw.
                        StringaCorrente &= " from VWListOfTicketsAssignedToMeAttachments"
                        StringaCorrente &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaCorrente &= "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"
                        StringaCorrente &= "   and AnnoRiferimento = " & AnnoRiferimento.ToString
                        StringaCorrente &= "   and NumeroChiamata = " & NumeroChiamata.ToString
                        StringaCorrente &= " order by NomeDocumento"

                    End If

                ' Every type other than TIPO_CHIAMATA ends the chain after the main query.
                Case Else

                    ' POPOLO LA STRINGHE SQL
                    StringaCorrente = ""

            End Select

        End If

        ' Empty text ends the fallback chain in CaricaDocumentiDaDatabase.
        Return StringaCorrente

    End Function

#End Region

#Region "INTEFACCIA DATAGRID DATABASE"

    ' ******************************************************************************
    ' Metodo: AggiungiTestataAccessoNegato
    ' ******************************************************************************
    Private Sub AggiungiTestataAccessoNegato(ByVal StringaErrore As String)

        ' PULISCO LA PRECEDENTE STRUTTURA
        GrigliaDati.Columns.Clear()
        ' Replaces whatever the grid showed with a single error column and row; columns are
        ' cleared first so no document columns remain beside the error.
        GrigliaDati.Rows.Clear()

        ' IMPOSTO IL TIPO STRINGA
        ColonnaErrore.ValueType = New String("").GetType

        ' IMPOSTO IL FONT
        ColonnaErrore.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)

        ' IMPOSTO TESTATA E NOME
        ColonnaErrore.HeaderText = My.Resources.Errore
        ' The name Errore is the key used by the cell lookup below, so it must match that string.
        ColonnaErrore.Name = "Errore"

        ' IMPOSTO ALTRE PROPRIETA' COLONNA
        ColonnaErrore.Visible = True
        ' Sort mode is automatic like the document columns, though with one row sorting has no
        ' visible effect.
        ColonnaErrore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaErrore.SortMode = DataGridViewColumnSortMode.Automatic

        ' AGGIUNGO TESTATA
        GrigliaDati.Columns.Add(ColonnaErrore)

        ' AGGIUNGO RIGA
        Dim IndexRiga As Integer = GrigliaDati.Rows.Add()
        ' Rows.Add() returns the index of the new row, which the cell lookup below uses together
        ' with the column name.
        Dim Riga As DataGridViewRow = GrigliaDati.Rows(IndexRiga)

        ' GESTISCO LA CELLA
        Dim CellaImmagine As LanleRix.ImageControls.DataGridViewImageAndTextCell
        ' The grid cell is assigned to the image-and-text cell type; ColonnaErrore is a
        ' DataGridViewImageAndTextColumn, so its cells are of that type.
        CellaImmagine = GrigliaDati(GrigliaDati.Columns("Errore").Index, IndexRiga)
        ' Red text marks the row as an error rather than a document.
        CellaImmagine.Style.ForeColor = Color.Red
        CellaImmagine.Testo = StringaErrore
        ' Needs Icone, so this header can be drawn only after initialization; once it is shown,
        ' the grid is disabled so the error row cannot be selected, and
        ' AggiungiTestataTabellaDocumenti enables it again on the next successful load.
        CellaImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_VIETATO)

        ' RIDIMENSIONO TUTTO
        GrigliaDati.AutoResizeColumns()

        ' DISABILITO GRIGLIA
        GrigliaDati.Enabled = False

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiungiTestataTabellaDocumenti
    ' ******************************************************************************
    Private Sub AggiungiTestataTabellaDocumenti()

        ' PULISCO LA PRECEDENTE STRUTTURA
        GrigliaDati.Columns.Clear()
        ' The four column objects are fields reused on every reload, so each load reapplies all
        ' their settings to the same instances after clearing.
        GrigliaDati.Rows.Clear()

        ' IMPOSTO IL TIPO STRINGA
        ColonnaDimensioneDocumento.ValueType = New String("").GetType

        ' IMPOSTO IL FONT
        ColonnaDimensioneDocumento.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)

        ' IMPOSTO TESTATA E NOME
        ColonnaDimensioneDocumento.HeaderText = My.Resources.Dimensione
        ' These Name values are the keys AggiungiRigaTabellaDocumenti looks columns up by, so a
        ' rename here needs the same rename there; display order is the Add order: size, name,
        ' operator, date.
        ColonnaDimensioneDocumento.Name = "DimensioneDocumento"

        ' IMPOSTO ALTRE PROPRIETA' COLONNA
        ColonnaDimensioneDocumento.Visible = True
        ' Automatic sort mode lets the user sort by clicking this header; the values compared are
        ' the formatted size strings, not the raw byte counts.
        ColonnaDimensioneDocumento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDimensioneDocumento.SortMode = DataGridViewColumnSortMode.Automatic

        ' AGGIUNGO TESTATA
        GrigliaDati.Columns.Add(ColonnaDimensioneDocumento)

        ' IMPOSTO IL TIPO STRINGA
        ColonnaNomeDocumento.ValueType = New String("").GetType

        ' IMPOSTO IL FONT
        ColonnaNomeDocumento.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)

        ' IMPOSTO TESTATA E NOME
        ColonnaNomeDocumento.HeaderText = My.Resources.Nome_documento
        ' Name used by the cell lookup for the document name and icon.
        ColonnaNomeDocumento.Name = "NomeDocumento"

        ' IMPOSTO ALTRE PROPRIETA' COLONNA
        ColonnaNomeDocumento.Visible = True
        ColonnaNomeDocumento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNomeDocumento.SortMode = DataGridViewColumnSortMode.Automatic

        ' AGGIUNGO TESTATA
        GrigliaDati.Columns.Add(ColonnaNomeDocumento)

        ' IMPOSTO IL TIPO STRINGA
        ColonnaOperatore.ValueType = New String("").GetType

        ' IMPOSTO IL FONT
        ColonnaOperatore.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)

        ' IMPOSTO TESTATA E NOME
        ColonnaOperatore.HeaderText = My.Resources.Operatore
        ' Name used by the cell lookup for the operator text and icon.
        ColonnaOperatore.Name = "Operatore"

        ' IMPOSTO ALTRE PROPRIETA' COLONNA
        ColonnaOperatore.Visible = True
        ColonnaOperatore.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOperatore.SortMode = DataGridViewColumnSortMode.Automatic

        ' AGGIUNGO TESTATA
        GrigliaDati.Columns.Add(ColonnaOperatore)

        ' IMPOSTO IL TIPO STRINGA
        ColonnaDataModifica.ValueType = New String("").GetType

        ' IMPOSTO IL FONT
        ColonnaDataModifica.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)

        ' IMPOSTO TESTATA E NOME
        ColonnaDataModifica.HeaderText = My.Resources.Data_modifica
        ' Name used by the date cell lookup; the Format set next applies to the Date stored in
        ' each cell when it is drawn, with weekday and month names from the current culture.
        ColonnaDataModifica.Name = "DataModifica"

        ' IMPOSTO LA FORMATTAZIONE
        ColonnaDataModifica.DefaultCellStyle.Format = "ddd d MMM yyyy"

        ' IMPOSTO ALTRE PROPRIETA' COLONNA
        ColonnaDataModifica.Visible = True
        ColonnaDataModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDataModifica.SortMode = DataGridViewColumnSortMode.Automatic

        ' AGGIUNGO TESTATA
        GrigliaDati.Columns.Add(ColonnaDataModifica)

        ' RIDIMENSIONO TUTTO
        GrigliaDati.AutoResizeColumns()
        ' Sizing runs on the empty grid so headers fit their text before any row arrives; each
        ' added row resizes again.
        GrigliaDati.AutoResizeRows()

        ' ABILITO GRIGLIA
        GrigliaDati.Enabled = True

    End Sub

    ' ******************************************************************************
    ' Metodo: AggiungiRigaTabellaDocumenti
    ' ******************************************************************************
    Private Sub AggiungiRigaTabellaDocumenti(ByVal IsLink As Boolean, ByVal SIDDocumento As Guid, ByVal NomeDocumento As String, _
                                             ByVal DimensioneDocumento As Integer, ByVal DescrizioneOperatore As String, ByVal DataModifica As Date)

        ' AGGIUNGO RIGA
        Dim IndexRiga As Integer = GrigliaDati.Rows.Add()
        ' Rows.Add() returns the index of the new row, which every cell lookup below pairs with a
        ' column name.
        Dim Riga As DataGridViewRow = GrigliaDati.Rows(IndexRiga)
        ' The Tag set next carries only the link flag, SID and name, with its last three arguments
        ' Nothing; deletions and VisualizzaDocumentoSelezionato read SIDDocumento, NomeDocumento
        ' and IsLink back from it, so those three are what identify the selected document.
        Dim Cella As DataGridViewCell

        ' INSERISCO IL TAG DELL'OGGETTO
        Riga.Tag = New OggettoDocumento(IsLink, SIDDocumento, NomeDocumento, Nothing, Nothing, Nothing)

        ' GESTISCO LA CELLA NOME DOCUMENTO
        Dim CellaImmagineTesto As LanleRix.ImageControls.DataGridViewImageAndTextCell
        ' The name column holds image-and-text cells, so the cell is taken as that type to set its
        ' text and icon.
        CellaImmagineTesto = GrigliaDati(GrigliaDati.Columns("NomeDocumento").Index, IndexRiga)
        CellaImmagineTesto.Testo = NomeDocumento
        ' Link rows always get DOCUMENTO_COLLEGAMENTO whatever their extension; only file rows go
        ' through the extension lookup below.
        If IsLink = True Then

            ' SE È UN LINK
            CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_COLLEGAMENTO)

        Else ' ALTRIMENTI

            ' VERIFICO SE POSSO USARE LE VECCHIE ICONE (GLI ALTRI TIPI DI DOCUMENTO)
            If LogiXSP.VersioneRidottaDatabase(NomeServer, NomeDataBase) <= New Version(3, 0, 1) Then

                ' SCELGO PER SELECT CASE
                Select Case UCase(RecuperaEstensione(NomeDocumento))

                    ' This table is used only when the version, fetched again through LogiXSP for
                    ' each row, is 3.0.1 or lower; higher versions ask
                    ' Icone.CodiceIconaDinamicaEstensioneFile for an index instead. Matching uses
                    ' the upper-cased extension, so photo.jpg and PHOTO.JPG both land here.
                    Case "BMP", "GIF", "TIF", "JPG"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_BMP_GIF_TIF_JPG)

                    ' Both help-file extensions share one icon.
                    Case "CHM", "HLP"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_CHM_HLP)

                    ' DOC and RTF share one icon; a DOCX file matches no case and falls to the
                    ' generic icon.
                    Case "DOC", "RTF"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_DOC_RTF)

                    ' Single-extension case.
                    Case "EML"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_EML)

                    ' Executable files get their own icon.
                    Case "EXE"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_EXE)

                    ' Both the three- and four-letter forms are listed, so page.htm and page.html
                    ' get the same icon.
                    Case "HTM", "HTML"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_HTML)

                    ' JS and VBS share one script icon.
                    Case "VBS", "JS"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_JS_VBS)

                    ' Single-extension case for MDB files.
                    Case "MDB"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_MDB)

                    ' Single-extension case for PDF files.
                    Case "PDF"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_PDF)

                    ' Only PPT is listed, so a file ending in PPS matches no case and gets the
                    ' generic icon.
                    Case "PPT"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_PPT_PPS)

                    ' Single-extension case for plain text files.
                    Case "TXT"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_TXT)

                    ' Only the XLS form is listed; an XLSX file falls to the generic icon.
                    Case "XLS"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_XLS)

                    ' ZIP and RAR have separate icons and separate cases.
                    Case "ZIP"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_ZIP)

                    ' Single-extension case for RAR files.
                    Case "RAR"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_RAR)

                    ' Single-extension case for XML files.
                    Case "XML"

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_XML)

                    ' Any extension not listed above gets the generic icon, as does a name whose
                    ' RecuperaEstensione result matches none of the cases.
                    Case Else

                        ' GESTISCO LA PRIMA COLONNA CON IL NOME DEL DOCUMENTO
                        CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_GENERICO)

                End Select

            Else ' ALTRIMENTI USO LE NUOVE ICONE

                ' RICAVO L'INDICE DELL'ICONA PER L'ESTENSIONE DI INTERESSE
                CellaImmagineTesto.Immagine = Icone.ImageListDinamica.Images(Icone.CodiceIconaDinamicaEstensioneFile(NomeServer, NomeDataBase, RecuperaEstensione(NomeDocumento)))

            End If

        End If

        ' GESTISCO LA COLONNA DIMENSIONE DEL DOCUMENTO
        Cella = GrigliaDati(GrigliaDati.Columns("DimensioneDocumento").Index, IndexRiga)
        ' Thresholds use strict greater-than on powers of 1024. Example: 1,572,864 is above
        ' 1,048,576 but not above 1,073,741,824, so it is shown as 1,572,864 / 1,048,576 = 1.5 Mb;
        ' exactly 1024 is not above 1024 and is shown in bytes.
        If DimensioneDocumento > (1024 * 1024 * 1024) Then
            ' The division yields a Double, so the one decimal shown is rounded: 1,610,612,736
            ' bytes gives 1.5 Gb.
            Cella.Value = Format(DimensioneDocumento / (1024 * 1024 * 1024), "#,##0.0 Gb")
        ElseIf DimensioneDocumento > (1024 * 1024) Then
            ' Example: 5,242,880 bytes divided by 1,048,576 gives 5.0 Mb.
            Cella.Value = Format(DimensioneDocumento / (1024 * 1024), "#,##0.0 Mb")
        ElseIf DimensioneDocumento > (1024) Then
            ' Example: 1536 bytes divided by 1024 gives 1.5 Kb.
            Cella.Value = Format(DimensioneDocumento / (1024), "#,##0.0 Kb")
        Else
            ' Values up to 1024 are shown as whole bytes with the culture's group separator, so
            ' 1024 is shown as 1,024 bytes and 0 as 0 bytes.
            Cella.Value = Format(DimensioneDocumento, "#,##0 bytes")
        End If

        ' GESTISCO LA CELLA DELL'OPERATORE
        Dim CellaImmagineTestoOperatore As LanleRix.ImageControls.DataGridViewImageAndTextCell
        ' The operator cell is an image-and-text cell, so it is taken as that type to set both the
        ' icon and the text.
        CellaImmagineTestoOperatore = GrigliaDati(GrigliaDati.Columns("Operatore").Index, IndexRiga)
        CellaImmagineTestoOperatore.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_OPERATORE)
        CellaImmagineTestoOperatore.Testo = DescrizioneOperatore

        ' GESTISCO LA COLONNA DELLA DATA DI MODIFICA
        Cella = GrigliaDati(GrigliaDati.Columns("DataModifica").Index, IndexRiga)
        ' The Date itself goes into the cell so that the column's Format renders it; cache loads
        ' may pass DATA_DUMMY here when no usable date was found.
        Cella.Value = DataModifica

        ' RIDIMENSIONO TUTTO
        GrigliaDati.AutoResizeRows()
        ' Rows and columns are resized after each row, so the layout always fits the rows added so
        ' far.
        GrigliaDati.AutoResizeColumns()

    End Sub

    ' ******************************************************************************
    ' Metodo: RecuperaEstensione
    ' ******************************************************************************
    Friend Shared Function RecuperaEstensione(ByVal NomeFile As String) As String

        ' DICHIARO
        Dim Indice As Integer

        ' PREPARO LE VARIABILI
        NomeFile = Trim(NomeFile)
        ' Leading and trailing spaces are removed first; Indice starts at the last character, and
        ' Mid$ counts positions from 1.
        Indice = Len(NomeFile)
        ' Walks back to the last dot, stopping at position 1. Example: for Report.v2.PDF (13
        ' characters) Indice moves from 13 down to 10, the last dot, and Right returns the 13 - 10
        ' = 3 characters PDF.
        While Mid$(NomeFile, Indice, 1) <> "." And Indice > 1
            Indice = Indice - 1
        End While

        ' RESTITUISCO IL RISULTATO
        Return Microsoft.VisualBasic.Right(NomeFile, Len(NomeFile) - Indice)

    End Function

    ' ******************************************************************************
    ' Metodo: PercorsoFileDiAppoggio
    ' ******************************************************************************
    Private Function PercorsoFileDiAppoggio(ByVal NomeDocumento As String) As String

        ' RICAVO LA CARTELLA DI APPOGGIO E IL PERCORSO DEL FILE AL SUO INTERNO
        Dim Cartella As String = Path.GetFullPath(Environment.GetFolderPath(Environment.SpecialFolder.InternetCache))
        ' GetFileName drops any folder part of the stored name, so a name such as ..\x\report.pdf
        ' becomes report.pdf inside the Internet cache folder; GetFullPath then resolves the
        ' combined path.
        Dim Percorso As String = Path.GetFullPath(Path.Combine(Cartella, Path.GetFileName(NomeDocumento)))

        ' IL FILE DEVE RISIEDERE DIRETTAMENTE NELLA CARTELLA DI APPOGGIO
        If Not String.Equals(Path.GetDirectoryName(Percorso), Cartella.TrimEnd(Path.DirectorySeparatorChar), _
                             StringComparison.OrdinalIgnoreCase) Then
            ' Thrown when the resolved file's folder is not the cache folder itself, as when the
            ' name is empty: the combined path is then the folder, whose parent differs. Callers
            ' catch it and show the message instead of writing a file.
            Throw New ArgumentOutOfRangeException("NomeDocumento")
        End If

        ' RESTITUISCO IL RISULTATO
        Return Percorso

    End Function

#End Region

#Region "EVENTI GRAFICI"

    ' ******************************************************************************
    ' Metodo: ElencoDocumenti_Paint
    ' ******************************************************************************
    Private Sub ElencoDocumenti_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' SE SONO IN FASE DI VISUALIZZAZIONE...
        If SwPrimaVisualizzazione = True Then

            ' DISABILITO TALE FASE
            SwPrimaVisualizzazione = False

            ' RIORDINO TUTTO
            GrigliaDati.AutoResizeColumns()
            ' Done on the first paint rather than in the constructor, so columns and rows are
            ' sized once the control is actually drawn.
            GrigliaDati.AutoResizeRows()

        End If

    End Sub

    ' ******************************************************************************
    ' Metodo: ElencoDocumenti_Resize
    ' ******************************************************************************
    Private Sub ElencoDocumenti_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' GESTISCO IL RIDIMENSIONAMENTO DELLA GRIGLIA
        GrigliaDati.Top = 0
        ' Runs on every resize so the grid always fills the whole control; Top and Left are reset
        ' too, so the grid's designer position does not matter.
        GrigliaDati.Left = 0
        GrigliaDati.Width = Me.Width
        GrigliaDati.Height = Me.Height

    End Sub

#End Region

#Region "VISUALIZZAZIONE ELEMENTI"

    ''' <summary>
    ''' Fetches one stored document by its full key, writes its bytes to a file in the Internet
    ''' cache folder named after the document, and opens that file with Process.Start; each failure
    ''' is shown in a message box and the grid is left untouched.
    ''' </summary>
    Private Sub OLD_VisualizzaDocumentoSelezionatoInModelloHardware(ByVal Organizzazione As Guid, ByVal TipoHardware As Guid, _
                                                                    ByVal ProduttoreHardware As Guid, _
                                                                    ByVal ModelloHardware As Guid, ByVal Documento As Guid)

        ' DICHIARO
        Dim Comando As String
        Dim Connessione As SqlConnection
        Dim Sqlcmd As SqlCommand
        Dim Reader As SqlDataReader
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim DescrizioneDocumento As String = ""
        Dim StreamFile As FileStream
        Dim BufferDocumento() As Byte
        Dim PercorsoFile As String
        Dim SwFileScritto As Boolean = False

        ' CREO LA CONNESSIONE AL DATABASE
        Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDataBase))
        ' Each stage reports its own failure in a message box and skips the rest; unlike the list
        ' loaders, nothing in the grid changes on error.
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try
        If SwErrore = False Then

            ' **************************************************************************************
            ' ELABORO IL COMANDO PER LA RICERCA
            ' **************************************************************************************
            Comando = "Select NomeDocumento, ImageDocumento"
            Comando &= " from ModelliHardwareDocumenti"
            Comando &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Comando &= "   and SIDTipoHardware = '" & TipoHardware.ToString & "'"
            Comando &= "   and SIDProduttoreHardware = '" & ProduttoreHardware.ToString & "'"
            Comando &= "   and SIDModelloHardware = '" & ModelloHardware.ToString & "'"
            ' SIDDocumento narrows the result to one document; only the first row is read below.
            Comando &= "   and SIDDocumento = '" & Documento.ToString & "'"

            ' **************************************************************************************
            ' ESEGUO IL COMANDO
            ' **************************************************************************************
            Sqlcmd = New SqlCommand(Comando, Connessione)
            Try
                ' ExecuteReader failures are caught and shown after the connection step, then the
                ' connection is closed.
                Reader = Sqlcmd.ExecuteReader()
            Catch ex2 As Exception
                SwErrore = True
                DescrizioneErrore = ex2.Message
            End Try
            If SwErrore = False Then

                With Reader
                    If .HasRows = True Then
                        ' HasRows guards the single Read, so a missing document gets the not-found
                        ' message instead of a read error.
                        .Read()
                        DescrizioneDocumento = Trim(.GetString(0))
                        Try
                            ' GetValue returns Object and is converted to Byte() on assignment; a
                            ' NULL image fails that conversion inside the Try, and the file step
                            ' is then skipped.
                            BufferDocumento = .GetValue(1)
                        Catch ex2 As Exception
                            SwErrore = True
                            DescrizioneErrore = ex2.Message
                        End Try
                        If SwErrore = False Then

                            ' CREO FILE DI APPOGGIO
                            Try
                                ' The path comes from PercorsoFileDiAppoggio, so the file lands
                                ' directly in the Internet cache folder; FileMode.Create replaces
                                ' any file of the same name already there.
                                PercorsoFile = PercorsoFileDiAppoggio(DescrizioneDocumento)
                                StreamFile = New FileStream(PercorsoFile, FileMode.Create)
                            Catch ex As Exception
                                ' Set to True here when the file could not be created, which makes
                                ' the write and the open below be skipped; the exception text is
                                ' shown instead.
                                SwFileScritto = True
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try
                            If SwFileScritto = False Then

                                ' SCRIVO IL DOCUMENTO DAGLI APPUNTI
                                StreamFile.Write(BufferDocumento, 0, BufferDocumento.Length)

                                ' CHIUDO IL FILE TEMPORANEO
                                StreamFile.Close()

                                ' APRE IL DOCUMENTO CON IL PROGRAMMA DI DEFAULT
                                Try
                                    ' Starting a file path opens it with the program associated
                                    ' with its extension; a failure only shows a message, and the
                                    ' written file stays in the cache folder.
                                    Process.Start(PercorsoFile)
                                Catch ex As Exception
                                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try

                            End If

                        End If
                    Else
                        MsgBox(My.Resources.Il_database_non_contiene_il_documento_specificato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    ' Closed on both the found and not-found paths before the connection is
                    ' closed.
                    .Close()
                End With

            Else
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' Closed after both the success and the query-failure paths.
            Connessione.Close()
        Else
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Same steps as OLD_VisualizzaDocumentoSelezionatoInModelloHardware, with HardwareDocumenti
    ''' filtered by organization, hardware and document.
    ''' </summary>
    Private Sub OLD_VisualizzaDocumentoSelezionatoInHardware(ByVal Organizzazione As Guid, ByVal Hardware As Guid, ByVal Documento As Guid)

        ' DICHIARO
        Dim Comando As String
        Dim Connessione As SqlConnection
        Dim Sqlcmd As SqlCommand
        Dim Reader As SqlDataReader
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim DescrizioneDocumento As String = ""
        Dim StreamFile As FileStream
        Dim BufferDocumento() As Byte
        Dim PercorsoFile As String
        Dim SwFileScritto As Boolean = False

        ' CREO LA CONNESSIONE AL DATABASE
        Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try
        If SwErrore = False Then

            ' **************************************************************************************
            ' ELABORO IL COMANDO PER LA RICERCA
            ' **************************************************************************************
            Comando = "Select NomeDocumento, ImageDocumento"
            Comando &= " from HardwareDocumenti"
            Comando &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Comando &= "   and SIDHardware = '" & Hardware.ToString & "'"
            ' SIDDocumento picks one document within the hardware; only its first row is read.
            Comando &= "   and SIDDocumento = '" & Documento.ToString & "'"

            ' **************************************************************************************
            ' ESEGUO IL COMANDO
            ' **************************************************************************************
            Sqlcmd = New SqlCommand(Comando, Connessione)
            Try
                Reader = Sqlcmd.ExecuteReader()
            Catch ex2 As Exception
                SwErrore = True
                DescrizioneErrore = ex2.Message
            End Try
            If SwErrore = False Then

                With Reader
                    If .HasRows = True Then
                        .Read()
                        DescrizioneDocumento = Trim(.GetString(0))
                        Try
                            ' A NULL image fails the Byte() conversion here and skips the file
                            ' write and open.
                            BufferDocumento = .GetValue(1)
                        Catch ex2 As Exception
                            SwErrore = True
                            DescrizioneErrore = ex2.Message
                        End Try
                        If SwErrore = False Then

                            ' CREO FILE DI APPOGGIO
                            Try
                                PercorsoFile = PercorsoFileDiAppoggio(DescrizioneDocumento)
                                ' Same temporary-file rule as the model path: the name passes
                                ' through PercorsoFileDiAppoggio before FileMode.Create.
                                StreamFile = New FileStream(PercorsoFile, FileMode.Create)
                            Catch ex As Exception
                                SwFileScritto = True
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try
                            If SwFileScritto = False Then

                                ' SCRIVO IL DOCUMENTO DAGLI APPUNTI
                                StreamFile.Write(BufferDocumento, 0, BufferDocumento.Length)

                                ' CHIUDO IL FILE TEMPORANEO
                                StreamFile.Close()

                                ' APRE IL DOCUMENTO CON IL PROGRAMMA DI DEFAULT
                                Try
                                    ' Opens the written file with its associated program; failure
                                    ' here only shows a message.
                                    Process.Start(PercorsoFile)
                                Catch ex As Exception
                                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try

                            End If

                        End If
                    Else
                        MsgBox(My.Resources.Il_database_non_contiene_il_documento_specificato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    .Close()
                End With

            Else
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            Connessione.Close()
        Else
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If


    End Sub

    ''' <summary>
    ''' Same steps as the other OLD_Visualizza* methods, reading StoricoChiamateDocumenti.
    ''' </summary>
    Private Sub OLD_VisualizzaDocumentoSelezionatoInChiamata(ByVal Organizzazione As Guid, ByVal Anno As Int16, ByVal Numero As Integer, ByVal Documento As Guid)

        ' DICHIARO
        Dim Comando As String
        Dim Connessione As SqlConnection
        Dim Sqlcmd As SqlCommand
        Dim Reader As SqlDataReader
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim DescrizioneDocumento As String = ""
        Dim StreamFile As FileStream
        Dim BufferDocumento() As Byte
        Dim PercorsoFile As String
        Dim SwFileScritto As Boolean = False

        ' CREO LA CONNESSIONE AL DATABASE
        Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try
        If SwErrore = False Then

            ' **************************************************************************************
            ' ELABORO IL COMANDO PER LA RICERCA
            ' **************************************************************************************
            Comando = "Select NomeDocumento, ImageDocumento"
            Comando &= " from StoricoChiamateDocumenti"
            Comando &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            ' The filter uses the control's AnnoRiferimento and NumeroChiamata fields, appended as
            ' numbers, and has no call-type condition.
            Comando &= "   and AnnoRiferimento = " & AnnoRiferimento
            Comando &= "   and NumeroChiamata = " & NumeroChiamata
            Comando &= "   and SIDDocumento = '" & Documento.ToString & "'"

            ' **************************************************************************************
            ' ESEGUO IL COMANDO
            ' **************************************************************************************
            Sqlcmd = New SqlCommand(Comando, Connessione)
            Try
                Reader = Sqlcmd.ExecuteReader()
            Catch ex2 As Exception
                SwErrore = True
                DescrizioneErrore = ex2.Message
            End Try
            If SwErrore = False Then

                With Reader
                    If .HasRows = True Then
                        .Read()
                        DescrizioneDocumento = Trim(.GetString(0))
                        Try
                            ' A NULL image fails the conversion inside the Try, setting SwErrore
                            ' so nothing is written.
                            BufferDocumento = .GetValue(1)
                        Catch ex2 As Exception
                            SwErrore = True
                            DescrizioneErrore = ex2.Message
                        End Try
                        If SwErrore = False Then

                            ' CREO FILE DI APPOGGIO
                            Try
                                PercorsoFile = PercorsoFileDiAppoggio(DescrizioneDocumento)
                                StreamFile = New FileStream(PercorsoFile, FileMode.Create)
                            Catch ex As Exception
                                SwFileScritto = True
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try
                            If SwFileScritto = False Then

                                ' SCRIVO IL DOCUMENTO DAGLI APPUNTI
                                StreamFile.Write(BufferDocumento, 0, BufferDocumento.Length)

                                ' CHIUDO IL FILE TEMPORANEO
                                StreamFile.Close()

                                ' APRE IL DOCUMENTO CON IL PROGRAMMA DI DEFAULT
                                Try
                                    Process.Start(PercorsoFile)
                                Catch ex As Exception
                                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try

                            End If

                        End If
                    Else
                        MsgBox(My.Resources.Il_database_non_contiene_il_documento_specificato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    .Close()
                End With

            Else
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            Connessione.Close()
        Else
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub


#End Region

    ''' <summary>
    ''' The label caption is set from the localized resource when the control loads, so its text is
    ''' in place whenever an uninitialized access makes it visible.
    ''' </summary>
    Private Sub ElencoDocumenti_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' GLOBALIZZO GLI OGGETTI
        GlobalizzaControlli()

    End Sub

    ' ******************************************************************************
    ' Metodo: GlobalizzaControlli
    ' ******************************************************************************
    Public Sub GlobalizzaControlli()

        ' IMPOSTO LE TRADUZIONI PER LE CAPTION
        LabelControlloNonInizializzato.Text = My.Resources.Il_controllo_non_è_inizializzato

    End Sub

    Private Sub GrigliaDati_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaDati.CellContentClick

    End Sub

    ' ******************************************************************************
    ' Metodo: VisualizzaDocumentoSelezionato
    ' ******************************************************************************
    Public Sub VisualizzaDocumentoSelezionato()

        ' DIMENSIONO VARIABILI
        Dim DocumentoSelezionato As OggettoDocumento
        ' Becomes True when no OggettoDocumento can be read from the current row, in which case
        ' the method does nothing.
        Dim SwErrore As Boolean = False
        ' Stays empty and is passed as the info text to every database dialog below.
        Dim MessaggioInfo As String = ""

        ' DICHIARO VARIABILI
        Dim FinestraProprietàDocumento As New LanleRix.Forms.FormProprietàDocumento

        ' CONTROLLO SE SONO INIZIALIZZATO
        If SwControlloInizializzato = False Then
            ' Nothing is opened before initialization, since TipoVisualizzazione and the keys
            ' would not yet be set.
            LabelControlloNonInizializzato.Visible = True
            Exit Sub
        Else
            LabelControlloNonInizializzato.Visible = False

            ' PREPARO VARIABILE
            Try
                ' With no current row, CurrentRow is Nothing and this access throws; a Tag that is
                ' not an OggettoDocumento also throws. The Catch turns either case into SwErrore,
                ' so the method ends quietly.
                DocumentoSelezionato = CType(GrigliaDati.CurrentRow.Tag, OggettoDocumento)
            Catch ex As Exception
                SwErrore = True

            End Try

            ' VERIFICO CHE ABBIA LETTO UN OGGETTO DOCUMENTO E SE LA RIGA ESISTE
            If SwErrore = False AndAlso GrigliaDati.CurrentRow.Index >= 0 Then

                ' INTERCETTO L'ENTITA' DA VISUALIZZARE
                Select Case TipoVisualizzazione

                    ' The cache display types edit the in-memory collections and reload from them,
                    ' never touching the database; the selected SID tells the dialog which cached
                    ' document to open.
                    Case TipoFinestraDocumenti.CACHE_OGGETTI

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiCacheOggetti(CacheOggettiDocumento, NomeServer, NomeDataBase, _
                                                                                    DocumentoSelezionato.SIDDocumento) = True Then
                            ' RICARICO
                            CaricaDocumentiCacheOggetti()
                        End If

                    ' The XML cache dialog also gets the link flag and name from the row's Tag,
                    ' alongside the live XML element.
                    Case TipoFinestraDocumenti.CACHE_XML

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiCacheXML(CacheDocumentiXMLInterna, NomeServer, NomeDataBase, _
                                                                                DocumentoSelezionato.SIDDocumento, DocumentoSelezionato.IsLink, DocumentoSelezionato.NomeDocumento) = True Then
                            ' RICARICO
                            CaricaDocumentiCacheXML()
                        End If

                    ' Database display types pass the stored keys plus the selected SID and, when
                    ' the dialog returns True, rebuild through the same composed queries and
                    ' fallbacks without calling InizializzaControllo again.
                    Case TipoFinestraDocumenti.TIPO_MODELLO_HARDWARE

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiModelloHardware(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                                       SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, _
                                                                                       DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' Hardware dialog with organization, hardware and the selected document.
                    Case TipoFinestraDocumenti.TIPO_HARDWARE

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiHardware(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                                SIDOrganizzazione, SIDHardware, _
                                                                                DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' Reloads through the same fallback chain, so a call list that came from a
                    ' fallback view is rebuilt the same way.
                    Case TipoFinestraDocumenti.TIPO_CHIAMATA

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiChiamata(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                                SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, _
                                                                                DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' Standard service documents use the group and service stored by the last load
                    ' or add.
                    Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_STANDARD

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiServizioEnterpriseDocumenti(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                                                   SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, _
                                                                                                   DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' Public service documents open in their own dialog variant with the same
                    ' three keys.
                    Case TipoFinestraDocumenti.TIPO_SERVIZIO_ENTERPRISE_DOCUMENTI_PUBBLICI

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiServizioEnterpriseDocumentiPubblici(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                                                   SIDOrganizzazione, SIDGruppoDiServizi, SIDServizioEnterprise, _
                                                                                                   DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' Workstation dialog with the stored SIDPostazione and the selected document.
                    Case TipoFinestraDocumenti.TIPO_POSTAZIONE

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiPostazione(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                                SIDOrganizzazione, SIDPostazione, _
                                                                                DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' Example: on a 3.4 database the *302 dialog opens with organization and
                    ' contract; on 3.5.0 or later the *350 dialog also gets SIDFornitore.
                    Case TipoFinestraDocumenti.TIPO_CONTRATTO

                        ' SE VERSIONE E' CONTRATTO 302
                        If VersioneDatabase < New System.Version(3, 5, 0) Then

                            ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                            If FinestraProprietàDocumento.ShowDialogConDatiContratto302(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                                    SIDOrganizzazione, SIDContratto, _
                                                                                    DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                                ' RICARICO
                                CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                            End If

                        Else

                            ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                            If FinestraProprietàDocumento.ShowDialogConDatiContratto350(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                                    SIDOrganizzazione, SIDFornitore, SIDContratto, _
                                                                                    DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                                ' RICARICO
                                CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                            End If

                        End If

                    ' Level 1 problem-type dialog with its single level key.
                    Case TipoFinestraDocumenti.TIPO_PROBLEMA1

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiTipoProblema1(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                                    SIDOrganizzazione, SIDTipoProblema1, _
                                                                                    DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' Level 2 dialog receives both level keys, matching the table's filter.
                    Case TipoFinestraDocumenti.TIPO_PROBLEMA2

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiTipoProblema2(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                                    SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, _
                                                                                    DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' Level 3 dialog receives all three level keys.
                    Case TipoFinestraDocumenti.TIPO_PROBLEMA3

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiTipoProblema3(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                                    SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, _
                                                                                    DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' Supplier dialog with the stored SIDFornitore.
                    Case TipoFinestraDocumenti.TIPO_FORNITORE

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiFornitore(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                                 SIDOrganizzazione, SIDFornitore, _
                                                                                 DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' Organization dialog needs only the organization and the selected document.
                    Case TipoFinestraDocumenti.TIPO_ORGANIZZAZIONE

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiOrganizzazione(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                                    SIDOrganizzazione, _
                                                                                    DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' This is the only place in the class where area documents are edited; a True
                    ' result reloads the list.
                    Case TipoFinestraDocumenti.TIPO_AREA

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiArea(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                            SIDOrganizzazione, SIDArea, _
                                                                            DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' Site documents are edited only through this dialog in this class.
                    Case TipoFinestraDocumenti.TIPO_SITO

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiSito(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                            SIDOrganizzazione, SIDSito, _
                                                                            DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' Building documents are edited only through this dialog in this class.
                    Case TipoFinestraDocumenti.TIPO_BUILDING

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiBuilding(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                                SIDOrganizzazione, SIDBuilding, _
                                                                                DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' Piano documents are edited only through this dialog in this class.
                    Case TipoFinestraDocumenti.TIPO_PIANO

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiPiano(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                             SIDOrganizzazione, SIDPiano, _
                                                                             DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                    ' Room documents are edited only through this dialog in this class; other
                    ' display types not listed above do nothing here.
                    Case TipoFinestraDocumenti.TIPO_ROOM

                        ' VISUALIZZAZIONE FINESTRA PER LA MODIFICA
                        If FinestraProprietàDocumento.ShowDialogConDatiRoom(NomeServer, NomeDataBase, ConnectionTimeOut, _
                                                                            SIDOrganizzazione, SIDRoom, _
                                                                            DocumentoSelezionato.SIDDocumento, MessaggioInfo) = True Then
                            ' RICARICO
                            CaricaDocumentiDaDatabase(ComponiStringaQuery, ComponiStringaQueryFallback1, ComponiStringaQueryFallback2)
                        End If

                End Select

            End If

        End If

    End Sub

    ''' <summary>
    ''' Works on CurrentRow rather than e.RowIndex, so a double-click on a header cell acts on
    ''' whichever row is current.
    ''' </summary>
    Private Sub GrigliaDati_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaDati.CellDoubleClick

        ' MEMORIZZO LA SELEZIONE
        VisualizzaDocumentoSelezionato()

    End Sub

    ''' <summary>
    ''' Returns the document list as XML for the host: the live internal element when the control
    ''' shows the XML cache, whatever ToXElement builds for the object cache, and a new empty
    ''' ListaVuota element otherwise.
    ''' </summary>
    Public ReadOnly Property CacheDocumentiXML() As XElement
        Get
            ' RENDO IL RISULTATO
            If SwControlloInizializzato = False Then
                LabelControlloNonInizializzato.Visible = True
                ' Before initialization the caller gets a fresh empty element and the label
                ' explains why.
                Return New XElement("ListaVuota")
            Else
                LabelControlloNonInizializzato.Visible = False
                Select Case TipoVisualizzazione
                    Case TipoFinestraDocumenti.CACHE_XML
                        ' Returns the field itself, so changes the caller makes to this element
                        ' appear on the next CaricaDocumentiCacheXML.
                        Return CacheDocumentiXMLInterna
                    Case TipoFinestraDocumenti.CACHE_OGGETTI
                        ' The object cache has no XML of its own, so its ToXElement result is
                        ' returned.
                        Return CacheOggettiDocumento.ToXElement()
                    Case Else
                        ' Database display types have no cache to return, so the caller gets a new
                        ' empty element.
                        Return New XElement("ListaVuota")
                End Select
            End If
        End Get
    End Property

End Class
