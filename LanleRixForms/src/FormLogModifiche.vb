Imports System.Data.SqlClient

Imports LanleRix.Registry

Partial Public Class FormLogModifiche
#Region "Dichiarazioni"
#Region "Costanti"
    Private Const COLORE_NORMALE As String = "black"
    Private Const COLORE_NULLO As String = "turquoise"
    Private Const COLORE_EVIDENZIATO As String = "maroon"

    ''' <summary>
    ''' Values for the HTML font size attribute, which accepts 1 to 7.
    ''' </summary>
    Private Const CARATTERE_GRANDE As String = "3"
    Private Const CARATTERE_NORMALE As String = "2"

    Private Const CARATTERE_TIPO As String = "verdana"

    Private Const NUMERO_DI_MODIFICHE_LIMITE As Integer = 100
#End Region

#Region "Variabili locali"
    'Flag di inizializzazione del controllo
    Private SwControlloInizializzato_internal As Boolean = False

    'Flag di richiesta chiusura della finestra
    Private SwRichiestaChiusuraForm_internal As Boolean = False

    'Server e database corretti per la connessione
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""

    'Connection time-out
    Private ConnectionTimeOut_internal As Short

    'Versione del database
    Private VersioneDatabase_internal As Version

    'SID dell'Organizzazione
    Private SIDOrganizzazione_internal As Guid
    'SID della Postazione
    Private SIDPostazione_internal As Guid
    'SID dell'Hardware
    Private SIDHardware_internal As Guid

    'SID della tipologia della chiamata
    Private SIDTipoChiamata_internal As Guid
    'Anno di riferimento della chiamata
    Private AnnoRiferimento_internal As Short
    'Numero di riferimento della chiamata
    Private NumeroChiamata_internal As Integer

    'Definisce a quale progressivo si riferiscono gli elementi contenuti in un log
    Private TipoElenco_internal As TipoElencoModifiche


    'Accesso al database centralizzato
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private ChiaviRegistro_internal As ChiaviRegistro
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni

    'Formato della data
    Private FormatoDataOraLunga_internal As String

    'Formatazione per valori nulli nel documento HTML, visualizzato nello userControl
    Private StringaNulla_internal As String = "<i><font color=""turquoise"">" & My.Resources.Nessun_valore & "</font></i>"
    Private OperatoreNullo_internal As String = "<i><font color=""turquoise"">[---]\[---]</font></i>"
#End Region
#End Region

#Region "Costruttore"
    Public Sub New()
        'Chiamata richiesta da Progettazione Windows Form
        InitializeComponent()
    End Sub
#End Region

#Region "Inizializza controllo"
    ''' <summary>
    ''' Inizializza il controllo, impostando le variabili per esso strettamente personali.
    ''' </summary>
    ''' <param name="NomeServer">Nome del server cui ci si deve connettere.</param>
    ''' <param name="NomeDatabase">Nome del database cui ci si deve connettere.</param>
    ''' <param name="ConnectionTimeOut">Durata massima di attesa per il completamento dell'operazione prima di dare errore (in secondi).</param>
    Private Sub InizializzaControllo(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short)
        'Inizializza il controllo solo se è la prima volta
        If SwControlloInizializzato_internal = False Then
            'Inibisce eventuali chiamate successive di reinizializzazione
            SwControlloInizializzato_internal = True

            'Memorizza le chiavi main del controllo
            NomeServer_internal = NomeServer
            ' These values are stored only on the first call; later ShowDialog calls on the same
            ' instance keep the first server, database and timeout even if they pass different
            ' ones.
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            'Effettua l'accesso al database
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            ChiaviRegistro_internal = New ChiaviRegistro()
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

            'Recupera la versione del database
            VersioneDatabase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer, NomeDatabase)

            'Setta la Width e la Height standard
            Me.Width = ChiaviRegistro_internal.FinestraLog_Width
            ' The saved window size is applied only at first initialization, so a resize done by
            ' the user persists while the same instance is reused.
            Me.Height = ChiaviRegistro_internal.FinestraLog_Height
        End If
    End Sub
#End Region

#Region "Funzioni pubbliche"
#Region "Mostra dialogo per visualizzazione log modifiche postazione"
    ''' <summary>
    ''' The list is built before ShowDialog, so the page is ready when the modal window opens; the
    ''' method returns only after the window is closed.
    ''' </summary>
    Public Sub ShowDialogConDatiModifichePostazione(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Short, _
                                                    SIDOrganizzazione As Guid, _
                                                    SIDPostazione As Guid)
        'Inizializza il controllo
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        'Setta il formato della data
        FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga

        'Memorizza i dati fissi
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDPostazione_internal = SIDPostazione
        ' TipoElenco_internal records which set of keys the current list refers to; here only the
        ' organization and workstation SIDs are set.
        TipoElenco_internal = TipoElencoModifiche.LOG_MODIFICHE_POSTAZIONE

        ToolStripButtonCancellaModifiche.Enabled = True
        ToolStripButtonAggiungi.Enabled = False

        'Compone la lista delle modifiche sull'oggetto
        CaricaDatiModifichePostazione()

        'Mostra la finestra di dialogo
        Me.ShowDialog()
    End Sub
#End Region

#Region "Mostra dialogo per visualizzazione log modifiche hardware"
    Public Sub ShowDialogConDatiModificheHardware(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Short, _
                                                  SIDOrganizzazione As Guid, _
                                                  SIDHardware As Guid)
        'Inizializza il controllo
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        'Setta il formato della data
        FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga

        'Memorizza i dati fissi
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDHardware_internal = SIDHardware
        TipoElenco_internal = TipoElencoModifiche.LOG_MODIFICHE_OGGETTO_HARDWARE

        ToolStripButtonCancellaModifiche.Enabled = True

        'Mostra la finestra di dialogo
        Me.ShowDialog()
    End Sub
#End Region

#Region "Mostra dialogo per visualizzazione log modifiche ticket"
    Public Sub ShowDialogConDatiModificheChiamata(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Short, _
                                                  SIDOrganizzazione As Guid, _
                                                  SIDTipoChiamata As Guid, _
                                                  AnnoRiferimento As Short, _
                                                  NumeroChiamata As Integer)
        'Inizializza il controllo
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        'Setta il formato della data
        FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga

        'Memorizza i dati fissi della chiamata
        SIDOrganizzazione_internal = SIDOrganizzazione
        AnnoRiferimento_internal = AnnoRiferimento
        SIDTipoChiamata_internal = SIDTipoChiamata
        NumeroChiamata_internal = NumeroChiamata
        ' A ticket is identified by organization, type, reference year and number; all four are
        ' stored before loading.
        TipoElenco_internal = TipoElencoModifiche.LOG_MODIFICHE_TICKET

        ToolStripButtonCancellaModifiche.Enabled = True

        'Compone la lista delle modifiche sull'oggetto
        CaricaDatiModificheChiamata()

        'Mostra la finestra di dialogo
        Me.ShowDialog()
    End Sub
#End Region

#Region "Mostra dialogo per visualizzazione log sospensioni ticket"
    Public Sub ShowDialogConDatiSospensioniChiamata(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Short, _
                                                    SIDOrganizzazione As Guid, _
                                                    SIDTipoChiamata As Guid, _
                                                    AnnoRiferimento As Short, _
                                                    NumeroChiamata As Integer)
        'Inizializza il controllo
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        'Setta il formato della data
        FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga

        'Memorizza i dati fissi della chiamata
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata
        TipoElenco_internal = TipoElencoModifiche.LOG_SOSPENSIONI_TICKET

        ' Suspension entries cannot be deleted from this dialog, so the delete button is turned
        ' off for this list type.
        ToolStripButtonCancellaModifiche.Enabled = False

        'Compone la lista delle modifiche sull'oggetto
        CaricaDatiSospensioniChiamata()

        'Mostra la finestra di dialogo
        Me.ShowDialog()
    End Sub
#End Region

#Region "Mostra dialogo per visualizzazione log lavorazioni (responsabili/livelli) ticket"
    Public Sub ShowDialogConDatiLavorazioniChiamata(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Short, _
                                                    SIDOrganizzazione As Guid, _
                                                    SIDTipoChiamata As Guid, _
                                                    AnnoRiferimento As Short, _
                                                    NumeroChiamata As Integer)
        'Inizializza il controllo
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        'Setta il formato della data
        FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga

        'Memorizza i dati fissi della chiamata
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata
        TipoElenco_internal = TipoElencoModifiche.LOG_LAVORAZIONI_TICKET

        ToolStripButtonCancellaModifiche.Enabled = True
        ' Only the processing, workinfo and status lists turn on the add button in these methods.
        ToolStripButtonAggiungi.Enabled = True

        'Compone la lista delle modifiche sull'oggetto
        CaricaDatiLavorazioniChiamata()

        'Mostra la finestra di dialogo
        Me.ShowDialog()
    End Sub
#End Region

#Region "Mostra dialogo per visualizzazione elenco workinfo ticket"
    Public Sub ShowDialogConDatiElencoWorkinfo(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Short, _
                                               SIDOrganizzazione As Guid, _
                                               SIDTipoChiamata As Guid, _
                                               AnnoRiferimento As Short, _
                                               NumeroChiamata As Integer)
        'Inizializza il controllo
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        'Setta il formato della data
        FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga

        'Memorizza i dati fissi della chiamata
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata
        TipoElenco_internal = TipoElencoModifiche.LOG_WORKINFO

        ' The workinfo list allows adding but not deleting entries.
        ToolStripButtonCancellaModifiche.Enabled = False
        ToolStripButtonAggiungi.Enabled = True

        'Compone la lista delle modifiche sull'oggetto
        CaricaDatiWorkinfoChiamata()

        'Mostra la finestra di dialogo
        Me.ShowDialog()
    End Sub
#End Region

#Region "Mostra dialogo per visualizzazione log stato e assegnazioni ticket"
    Public Sub ShowDialogConDatiElencoLogStatoEAssegnazioni(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Short, _
                                               SIDOrganizzazione As Guid, _
                                               SIDTipoChiamata As Guid, _
                                               AnnoRiferimento As Short, _
                                               NumeroChiamata As Integer)
        'Inizializza il controllo
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        'Setta il formato della data
        FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga

        'Memorizza i dati fissi della chiamata
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata
        TipoElenco_internal = TipoElencoModifiche.LOG_STATO_E_ASSEGNAZIONI

        ToolStripButtonCancellaModifiche.Enabled = False
        ToolStripButtonAggiungi.Enabled = True

        'Compone la lista delle modifiche sull'oggetto
        CaricaDatiLogStatoEAssegnazioni()

        'Mostra la finestra di dialogo
        Me.ShowDialog()
    End Sub
#End Region
#End Region

#Region "Funzioni e gestori privati"
#Region "Carica dati modifiche chiamata"
    ''' <summary>
    ''' Chooses the loading routine by the database version read at initialization.
    ''' </summary>
    Private Sub CaricaDatiModificheChiamata()
        ' System.Version counts a missing build number as lower than zero, so a database version
        ' reported as 3.5 without a build takes the pre-3.5 path; only 3.5.0 and above take the
        ' 3.5 path.
        If (VersioneDatabase_internal < New Version("3.5.0")) Then
            'Aggiorna il log delle modifiche per una versione di database minore della 3.5
            CaricaDatiModificheChiamata250()
        Else
            'Aggiorna il log delle modifiche per una versione di database pari o superiore alla 3.5
            CaricaDatiModificheChiamata350()
        End If
    End Sub
#End Region

#Region "Carica dati modifiche chiamata 2.5.0"
    ''' <summary>
    ''' Builds the ticket change list for databases before 3.5 as one HTML string, one block per
    ''' change row, and puts it in the browser.
    ''' </summary>
    Private Sub CaricaDatiModificheChiamata250()
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim MyDataReader As SqlDataReader = Nothing

        Dim SwErroreInApertura As Boolean, ErroreInApertura As String = ""
        Dim Parametri As String
        Dim ProgressivoModifica As Integer, DataModifica As DateTime, NomeOperatoreModifica As String

        Dim HTMLElenco As String = ""

        ' The title is set before connecting, so it appears even when loading fails.
        Me.Text = My.Resources.Elenco_modifiche_ticket_di_supporto

        'Apre la connessione su database
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' A failed open is recorded instead of thrown, so the user gets a message box and the
        ' browser receives an empty page.
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErroreInApertura = True
            ErroreInApertura = ex.Message
        End Try

        If SwErroreInApertura = False Then
            'Compone i filtri sulla ricerca
            Parametri = "Select ProgressivoModifica, DataModifica, suser_sname(SIDOperatoreModifica)"
            Parametri += " from StoricoChiamateLogModifiche"
            Parametri += " where SIDOrganizzazione = @SIDOrganizzazione"
            Parametri += "   and AnnoRiferimento = @AnnoRiferimento"
            Parametri += "   and NumeroChiamata = @NumeroChiamata"
            Comando = New SqlCommand(Parametri, Connessione)
            ' AddWithValue infers the SQL type from the value: Guid becomes uniqueidentifier,
            ' Short becomes smallint and Integer becomes int, so the field types decide the
            ' parameter types.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
            Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
            Try
                'Esegue la lettura mediante DataReader
                MyDataReader = Comando.ExecuteReader
            Catch ex As Exception
                ' The same flag and message hold the query failure, so an open error and a query
                ' error end in the same message box.
                SwErroreInApertura = True
                ErroreInApertura = ex.Message
            End Try

            If SwErroreInApertura = False Then
                With MyDataReader
                    ' The face and size literals match CARATTERE_TIPO and CARATTERE_GRANDE, but
                    ' they are written out, so changing the constants does not change this markup.
                    HTMLElenco = "<font face=""verdana"" size=""3"">" & "<u>" & My.Resources.Elenco_modifiche_ticket_di_supporto & "</u>"
                    HTMLElenco += "<br /><br />"

                    'Carica i vettori dei dati
                    If .HasRows Then
                        While .Read

                            'Legge i dati dell'elemento
                            ProgressivoModifica = .GetInt32(0)
                            DataModifica = .GetDateTime(1)
                            Try
                                ' Trim removes surrounding spaces from the resolved login name.
                                NomeOperatoreModifica = Trim(.GetString(2))
                            Catch ex As Exception
                                ' Used when the name column is NULL or cannot be read as a string,
                                ' so one bad row does not stop the listing.
                                NomeOperatoreModifica = "---\---"
                            End Try

                            'Compone il testo da visualizzare
                            HTMLElenco += RecuperaStringaHTMLModificaChiamata250(SIDOrganizzazione_internal, AnnoRiferimento_internal, NumeroChiamata_internal, ProgressivoModifica, DataModifica, NomeOperatoreModifica)
                        End While
                    Else
                        ' The size literal matches CARATTERE_NORMALE, written out as in the
                        ' header.
                        HTMLElenco += "<font face=""verdana"" size=""2"">"
                        HTMLElenco += "<strong>" & My.Resources.Non_ci_sono_modifiche_per_il_ticket_di_supporto_selezionato & ".</strong>"
                    End If

                    .Close()
                End With
            Else
                MsgBox(ErroreInApertura, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            MsgBox(ErroreInApertura, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Connessione.Dispose()

        'Aggiorna il WebBrowser
        OggettoBrowser.DocumentText = HTMLElenco
    End Sub
#End Region

#Region "Codifica valori"
    ''' <summary>
    ''' A stored value as the change lines put it in the HTML: free text encoded, so that markup
    ''' typed into it shows as text; the placeholders an empty value or operator arrives as
    ''' (StringaNulla_internal, OperatoreNullo_internal) kept as the markup they are.
    ''' </summary>
    Private Function CodificaValore(ByVal Valore As String) As String
        If Valore = StringaNulla_internal OrElse Valore = OperatoreNullo_internal Then Return Valore
        Return System.Net.WebUtility.HtmlEncode(Valore)
    End Function
#End Region

#End Region

End Class
