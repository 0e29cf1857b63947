' Shows one ticket's number and status, lists the operators of the support group chosen in an
' embedded selection control together with how many open tickets each already holds, and assigns
' the ticket to the operator picked in the grid. CaricaDati is the entry point: it stores the
' ticket key once, reads the status, sets up the embedded control, reads the current assignee,
' builds the grid columns and then fills the rows. A new group choice in the embedded control
' reloads the rows. A double-click on a row asks for a work note and calls the assignment
' procedure. The column build must run before the row fill, because the fill does nothing while
' the grid has no columns.
Option Explicit On
Option Strict On

Imports System.Data.SqlDbType
Imports System.Data.SqlClient

Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Public Class AssegnaChiamata350
    'eventi
    Public Event ValoriModificati()
    ''' <summary>
    ''' ValoriSalvati and AssegnazioneAvvenuta are raised together, in that order, only after
    ''' SPChiamataAssegna finds no procedure error. ValoriModificati only relays changes from the
    ''' embedded selection control.
    ''' </summary>
    Public Event ValoriSalvati()
    Public Event AssegnazioneAvvenuta()

    'variabili interne modulo
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Captured by CaricaStatoChiamata when data is loaded and not re-read after an assignment, so
    ''' the message chosen in SPChiamataAssegna reflects the status before the change.
    ''' </summary>
    Private StatusChiamata_internal As StatusChiamata
    Private SwModuloInCaricamento_internal As Boolean = False
    '
    ' Parametri di connessione
    Private NomeServer_internal As String
    ''' <summary>
    ''' Connection settings are stored on the first CaricaDati call. Every later query here builds
    ''' its connection string from these fields.
    ''' </summary>
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    '
    ' Chiave del ticket
    Private SIDOrganizzazione_internal As Guid
    ''' <summary>
    ''' Ticket key fields, fixed by the first initialization. They filter the StoricoChiamate lookup
    ''' and are passed to the status and assignment calls.
    ''' </summary>
    Private SIDTipoChiamata_internal As Guid
    ''' <summary>
    ''' Filled from the database during initialization and used only to build the ticket number
    ''' label.
    ''' </summary>
    Private CodiceTipoChiamata_internal As String
    Private AnnoRiferimento_internal As Integer
    Private NumeroChiamata_internal As Long
    '
    Private SIDOperatoreAssegnato_internal() As Byte
    '
    ' Classi di utilità
    Private Icone_internal As Icone
    ''' <summary>
    ''' Supplies connection strings and runs the assignment procedure. Its ErroreProcedura and
    ''' DescrizioneErrore are read right after that call.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni
    '
    ' Costanti descrizione delle colonne della Grid
    Private Const NOME_COLONNA_LOGIN_OPERATORE As String = "LoginOperatore"
    ''' <summary>
    ''' The grid cells are addressed by these column names, so a name changed here must match the
    ''' Name given to each column in CaricaTestataTabellaOperatori.
    ''' </summary>
    Private Const NOME_COLONNA_DESCRIZIONE_OPERATORE As String = "DescrizioneOperatore"
    Private Const NOME_COLONNA_CHIAMATE_APERTE As String = "ChiamateAperte"
    Private Const NOME_COLONNA_CHIAMATE_SOSPESE As String = "ChiamateSospese"
    Private Const NOME_COLONNA_CHIAMATE_IN_LAVORAZIONE As String = "ChiamateInLavorazione"
    '
    Private ColonnaLoginOperatore_internal As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Kept as fields so CaricaTabellaOperatori can change AutoSizeMode on the columns created by
    ''' CaricaTestataTabellaOperatori. They are replaced each time the header is rebuilt.
    ''' </summary>
    Private ColonnaDescrizioneOperatore_internal As DataGridViewTextBoxColumn
    Private ColonnaChiamateAperte_internal As DataGridViewTextBoxColumn
    Private ColonnaChiamateSospese_internal As DataGridViewTextBoxColumn
    Private ColonnaChiamateInLavorazione_internal As DataGridViewTextBoxColumn
    '
#Region "Inizializza"

    ''' <summary>
    ''' Runs its body only on the first call. Later calls with a different server or ticket are
    ''' ignored, so the stored key stays that of the first ticket loaded.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Short, _
                                     ByVal SIDOrganizzazione As Guid, _
                                     ByVal SIDTipoChiamata As Guid, _
                                     ByVal AnnoRiferimento As Short, _
                                     ByVal NumeroChiamata As Integer)
        ' The flag is set before the helper objects and the ticket code lookup are created. If the
        ' lookup throws, a later call will not retry the initialization.
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            '
            ' Parametri di connessione
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            '
            ' Chiave del ticket
            SIDOrganizzazione_internal = SIDOrganizzazione
            SIDTipoChiamata_internal = SIDTipoChiamata
            ' The year arrives as Short and the number as Integer, and both are widened back into
            ' Integer and Long fields. The narrowing happens in the caller.
            AnnoRiferimento_internal = AnnoRiferimento
            NumeroChiamata_internal = NumeroChiamata
            '
            ' Classi di utilità
            Icone_internal = New Icone
            ' Both helpers receive the same timeout, so every query they run shares the value
            ' passed on the first load.
            LogiXSP_internal = New SP(ConnectionTimeOut_internal)
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
            '
            ' Tenere sempre dopo lo SwControlloInizializzato_internal = True
            CodiceTipoChiamata_internal = ModuliComuni_internal.LeggiCodiceTipoChiamata(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoChiamata)
            '
        End If
    End Sub

#End Region

#Region "Carica Dati"

    ''' <summary>
    ''' Values must fit the narrower types: CShort throws OverflowException for a year outside
    ''' -32768..32767, and CInt throws for a ticket number outside the Integer range. The embedded
    ''' control gets the parameters passed on this call, while the other loads use the fields stored
    ''' on the first call.
    ''' </summary>
    Public Function CaricaDati(ByVal NomeServer As String, _
                               ByVal NomeDataBase As String, _
                               ByVal ConnectionTimeOut As Short, _
                               ByVal SIDOrganizzazione As Guid, _
                               ByVal SIDTipoChiamata As Guid, _
                               ByVal AnnoRiferimento As Integer, _
                               ByVal NumeroChiamata As Long) As Boolean
        '
        InizializzaControllo(NomeServer, _
                             NomeDataBase, _
                             ConnectionTimeOut, _
                             SIDOrganizzazione, _
                             SIDTipoChiamata, _
                             CShort(AnnoRiferimento), _
                             CInt(NumeroChiamata))
        '
        ' Carica il numero chiamata
        LabelNumeroChiamata.Text = CodiceTipoChiamata_internal & "-" & AnnoRiferimento_internal & "-" & NumeroChiamata_internal
        '
        SwModuloInCaricamento_internal = True
        '
        ' Carica lo stato del ticket
        CaricaStatoChiamata()
        '
        ' Carica i gruppi di supporto
        ControlloSelezioneSupportoInterno.CaricaDatiConChiamata(TipoConfigurazioneControllo.READ_ONLY, True, True, True, False, _
                                                      NomeServer, _
                                                      NomeDataBase, _
                                                      ConnectionTimeOut, _
                                                      SIDOrganizzazione, _
                                                      SIDTipoChiamata, _
                                                      CShort(AnnoRiferimento), _
                                                      CInt(NumeroChiamata), _
                                                      TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE)
        ' Called after CaricaDatiConChiamata so the embedded control shows the data it was just
        ' given. The operator rows below depend on the group it reports as selected.
        ControlloSelezioneSupportoInterno.Renderizza()
        '
        ' Carica l'operatore assegnato e la tabella degli operatori
        CaricaOperatoreAssegnato()
        ' The header must exist before the fill. CaricaTabellaOperatori checks Columns.Count and
        ' returns without reading anything while the grid has no columns.
        CaricaTestataTabellaOperatori()
        CaricaTabellaOperatori()
        SwModuloInCaricamento_internal = False
        Return False
    End Function

#End Region

#Region "Eventi controllo"

    ''' <summary>
    ''' Sets captions from resources, makes the caption labels transparent over their container, and
    ''' puts the group selector before the operator grid in tab order.
    ''' </summary>
    Private Sub AssegnaChiamata_Load(ByVal sender As Object, e As System.EventArgs) Handles MyBase.Load
        '
        GlobalizzaControlli()
        '
        ' Inizializzo il back color delle caption dgi labels delle label rispetto al
        ' colore dle control di gruppo e settore
        LabelDescrizioneNumeroChiamata.BackColor = Color.Transparent
        LabelDescrizioneStatoChiamata.BackColor = Color.Transparent
        LabelDescrizioneAzione.BackColor = Color.Transparent
        '
        ' Inizializzazione della procedura di controllo del tab order
        Dim TabIndexCorrente As Integer = 0
        '
        ControlloSelezioneSupportoInterno.TabIndex = TabIndexCorrente
        TabIndexCorrente += 1
        GridOperatori.TabIndex = TabIndexCorrente
    End Sub

    Public Sub GlobalizzaControlli()
        ' Captions come from the resource file, so the UI language follows the resource culture.
        LabelDescrizioneNumeroChiamata.Text = My.Resources.Numero_ticket
        LabelDescrizioneStatoChiamata.Text = My.Resources.Stato_del_ticket
        LabelDescrizioneAzione.Text = My.Resources.Assegna_il_ticket_a
        '
    End Sub
#End Region

#Region "Carica dati DatabaseSQL su Controlli"

#Region "Carica Stato Chiamata"

    ''' <summary>
    ''' Needs InizializzaControllo to have run first, since ModuliComuni_internal is created there.
    ''' Called before that, the field is Nothing and the call fails.
    ''' </summary>
    Public Sub CaricaStatoChiamata()
        '
        ' Carica e visualizza lo stato della chiamata
        StatusChiamata_internal = ModuliComuni_internal.StatusChiamata350(NomeServer_internal, _
                                                                          NomeDataBase_internal, _
                                                                          SIDOrganizzazione_internal, _
                                                                          SIDTipoChiamata_internal, _
                                                                          CShort(AnnoRiferimento_internal), _
                                                                          CInt(NumeroChiamata_internal))
        ' The text is derived from the status value just read, so the label and
        ' StatusChiamata_internal always match after this call.
        LabelStatoChiamata.Text = ModuliComuni_internal.StatusChiamataDescrizione350(StatusChiamata_internal, " - ", True)
        '
    End Sub

#End Region

#Region "Carica Operatore già assegnato"

    Public Sub CaricaOperatoreAssegnato()
        ' Reads the SID of the operator currently assigned to the ticket into
        ' SIDOperatoreAssegnato_internal. CaricaTabellaOperatori uses it to highlight that
        ' operator's row. Opening or querying can fail, and each failure is recorded in the same
        ' flag instead of being raised.
        Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Comando As SqlCommand
        Dim Ris As SqlDataReader = Nothing
        '
        ' Stringa SQL per la query
        Dim SCommand As String
        '
        Dim VerificaConnessione As Boolean = False
        ' A failed open skips the query and leaves SIDOperatoreAssegnato_internal with whatever
        ' value it already had.
        Try
            Connessione.Open()
        Catch Ex As Exception
            VerificaConnessione = True
            Dim ErroreConnessione As String = Ex.Message
        End Try
        '
        If Not VerificaConnessione Then
            '
            SCommand = "Select SIDOperatoreAssegnato"
            SCommand = SCommand & " from StoricoChiamate"
            SCommand = SCommand & " where SIDOrganizzazione = @SIDOrganizzazione"
            SCommand = SCommand & "   and SIDTipoChiamata = @SIDTipoChiamata"
            SCommand = SCommand & "   and AnnoRiferimento = @AnnoRiferimento"
            SCommand = SCommand & "   and NumeroChiamata = @NumeroChiamata"
            '
            ' Imposto la query con i riferimenti della connessione
            Comando = New SqlCommand(SCommand, Connessione)
            ' The four parameters form the full ticket key, so at most one StoricoChiamate row is
            ' expected. Only the first row read is used.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
            Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
            Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
            '
            ' Provo ad eseguire la query
            Try
                Ris = Comando.ExecuteReader()
            Catch Ex As Exception
                VerificaConnessione = True
                Dim ErroreConnessione As String = Ex.Message
            End Try
            '
            If Not VerificaConnessione Then
                ' Carica i valori restituiti dalla Query
                With Ris
                    '
                    'verifica che ci siano dati da visualizzare
                    If .HasRows Then
                        ' Legge la prima riga
                        .Read()
                        ' A NULL assignee comes back as DBNull, and the cast to Byte() throws. The
                        ' exception is swallowed, so an unassigned ticket keeps the previous
                        ' value, which is Nothing on a first load.
                        Try
                            SIDOperatoreAssegnato_internal = CType(.GetValue(0), Byte())
                        Catch Ex As Exception
                            'nulla
                        End Try
                    End If
                    '
                    .Close()
                End With
            Else
                ' Only a query execution failure clears the stored assignee. A ticket with no
                ' history row leaves it unchanged.
                SIDOperatoreAssegnato_internal = Nothing
            End If
            '
        End If
        '
        Connessione.Close()
    End Sub
#End Region

#Region "Carica Testata Tabella Operatori"

    ''' <summary>
    ''' Clears and recreates the five columns on every call, so any rows present are discarded with
    ''' the old columns. Columns appear in the order added: login, description, open, in progress,
    ''' suspended.
    ''' </summary>
    Public Sub CaricaTestataTabellaOperatori()
        '
        ' Carica la testata della tabella degli operatori
        GridOperatori.Columns.Clear()
        ColonnaLoginOperatore_internal = New DataGridViewTextBoxColumn()
        ColonnaDescrizioneOperatore_internal = New DataGridViewTextBoxColumn()
        ColonnaChiamateAperte_internal = New DataGridViewTextBoxColumn()
        ColonnaChiamateSospese_internal = New DataGridViewTextBoxColumn()
        ColonnaChiamateInLavorazione_internal = New DataGridViewTextBoxColumn()
        '
        ' Login Operatore
        ColonnaLoginOperatore_internal.ValueType = "".GetType
        ' The new Font copies the grid's font and adds Bold, so the login column stays bold if the
        ' grid font changes before the header is rebuilt.
        ColonnaLoginOperatore_internal.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
        ColonnaLoginOperatore_internal.HeaderText = My.Resources.Login
        ColonnaLoginOperatore_internal.Name = NOME_COLONNA_LOGIN_OPERATORE
        ColonnaLoginOperatore_internal.Visible = True
        GridOperatori.Columns.Add(ColonnaLoginOperatore_internal)
        '
        ' Descrizione Operatore
        ColonnaDescrizioneOperatore_internal.ValueType = "".GetType
        ColonnaDescrizioneOperatore_internal.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOperatore_internal.HeaderText = My.Resources.Operatore
        ColonnaDescrizioneOperatore_internal.Name = NOME_COLONNA_DESCRIZIONE_OPERATORE
        ColonnaDescrizioneOperatore_internal.Visible = True
        GridOperatori.Columns.Add(ColonnaDescrizioneOperatore_internal)
        '
        ' Chiamate Aperte
        ColonnaChiamateAperte_internal.ValueType = "".GetType
        ColonnaChiamateAperte_internal.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
        ' The count columns are right-aligned so the numbers line up by digit.
        ColonnaChiamateAperte_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateAperte_internal.HeaderText = My.Resources.Aperte
        ColonnaChiamateAperte_internal.Name = NOME_COLONNA_CHIAMATE_APERTE
        ColonnaChiamateAperte_internal.Visible = True
        GridOperatori.Columns.Add(ColonnaChiamateAperte_internal)
        '
        ' Chiamate InLavorazione
        ColonnaChiamateInLavorazione_internal.ValueType = "".GetType
        ColonnaChiamateInLavorazione_internal.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
        ColonnaChiamateInLavorazione_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateInLavorazione_internal.HeaderText = My.Resources.In_lavorazione
        ColonnaChiamateInLavorazione_internal.Name = NOME_COLONNA_CHIAMATE_IN_LAVORAZIONE
        ColonnaChiamateInLavorazione_internal.Visible = True
        GridOperatori.Columns.Add(ColonnaChiamateInLavorazione_internal)
        '
        ' Chiamate Sospese
        ColonnaChiamateSospese_internal.ValueType = "".GetType
        ColonnaChiamateSospese_internal.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
        ' Suspended counts are drawn in blue to set them apart from the other two counts.
        ColonnaChiamateSospese_internal.DefaultCellStyle.ForeColor = Color.Blue
        ColonnaChiamateSospese_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaChiamateSospese_internal.HeaderText = My.Resources.Sospese
        ColonnaChiamateSospese_internal.Name = NOME_COLONNA_CHIAMATE_SOSPESE
        ColonnaChiamateSospese_internal.Visible = True
        GridOperatori.Columns.Add(ColonnaChiamateSospese_internal)
        '
    End Sub

#End Region

#Region "Carica valori tabella Operatori"

    ''' <summary>
    ''' Refills the grid for the group currently selected in the embedded control. It needs the
    ''' header built and a group other than GUID_NULLO, and does nothing otherwise. For each
    ''' operator it runs three count queries, then adds a row that stores the operator SID in the
    ''' row Tag.
    ''' </summary>
    Public Sub CaricaTabellaOperatori()
        '
        ' Legge e carica gli operatori visibili per il servizio selezionato
        '
        ' Verifica che sia inizializzata la tabella
        If GridOperatori.Columns.Count > 0 Then
            '
            ' Verifica che sia stata selezionato un settore
            If SIDGruppoSupportoSelezionato <> GUID_NULLO Then
                '
                ' Elimina tutte le righe della tabella
                GridOperatori.Rows.Clear()
                '
                Dim Connessione As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                ' Two connections are opened because an open SqlDataReader holds its connection.
                ' The operator list stays open on Connessione while the per-operator counts run on
                ' ConnessioneGroupBy.
                Dim Comando As SqlCommand
                Dim Ris As SqlDataReader = Nothing
                '
                ' Stringa SQL per la query
                Dim SCommand As String
                '
                Dim VerificaConnessione As Boolean = False
                Try
                    Connessione.Open()
                Catch Ex As Exception
                    VerificaConnessione = True
                    Dim ErroreConnessione As String = Ex.Message
                End Try
                '
                ' Connessione al database
                Dim ConnessioneGroupBy As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                '
                ' Apertura connessione al database
                Dim VerificaConnessioneGroupBy As Boolean
                ' VerificaConnessioneGroupBy is reset to False before each count query. If this
                ' open fails, each later ExecuteReader on the closed connection throws, the
                ' exception is caught, and every count stays 0.
                Try
                    ConnessioneGroupBy.Open()
                Catch Ex As Exception
                    VerificaConnessioneGroupBy = True
                    Dim ErroreConnessione As String = Ex.Message
                End Try
                '
                If Not VerificaConnessione Then
                    '
                    ' Query sulla tabella GruppiSupportoOperatori per caricare gli operatori
                    SCommand = "Select SIDOperatoreNT, suser_sname(SIDOperatoreNT) as LoginOperatore, DescrizioneOperatore"
                    ' suser_sname turns the stored binary SID into a login name on the server. The
                    ' same function is applied to the assignee column in the count queries, so
                    ' operators are matched by login rather than by raw SID.
                    SCommand = SCommand & " from GruppiSupportoOperatori"
                    SCommand = SCommand & " where SIDOrganizzazione = @SIDOrganizzazione"
                    SCommand = SCommand & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                    SCommand = SCommand & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                    SCommand = SCommand & "   and SIDGruppoSupporto = @SIDGruppoSupporto"
                    SCommand = SCommand & " order by DescrizioneOperatore"
                    '
                    ' Imposto la query con i riferimenti della connessione
                    Comando = New SqlCommand(SCommand, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                    Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1Selezionato)
                    Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2Selezionato)
                    Comando.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupportoSelezionato)
                    '
                    ' Provo ad eseguire la query
                    Try
                        Ris = Comando.ExecuteReader()
                    Catch Ex As Exception
                        VerificaConnessione = True
                        Dim ErroreConnessione As String = Ex.Message
                    End Try
                    '
                    ' Variabili temporanee per conservare i valori riletti via SQL
                    Dim IndiceColonna As Integer
                    ' Columns are read by position through IndiceColonna: 0 is the SID, 1 the
                    ' login and 2 the description, in the order of the SELECT list.
                    Dim SIDOperatore() As Byte
                    Dim LoginOperatore As String
                    Dim DescrizioneOperatore As String
                    Dim IndiceRigaAggiunta As Integer
                    Dim RigaAggiunta As DataGridViewRow
                    '
                    If Not VerificaConnessione Then
                        ' Carica i valori restituiti dalla Query sulla tabella inferiore
                        With Ris
                            '
                            'verifica che ci siano dati da visualizzare
                            If .HasRows Then
                                ' Legge riga per riga
                                Do While .Read
                                    '
                                    ' Indice della colonna
                                    IndiceColonna = 0
                                    '
                                    ' Legge il SIDOperatoreNT 
                                    SIDOperatore = CType(.GetValue(IndiceColonna), Byte())
                                    ' The SID bytes read here become the row Tag, which is what
                                    ' SPChiamataAssegna later passes as the chosen operator.
                                    IndiceColonna += 1
                                    '
                                    ' Legge la login dell'operatore
                                    Try
                                        ' When suser_sname cannot resolve the SID it returns NULL,
                                        ' and GetString throws on it.
                                        LoginOperatore = .GetString(IndiceColonna).Trim
                                    Catch Ex As Exception
                                        ' The placeholder login will not match any suser_sname
                                        ' value in the count queries, so such an operator shows 0
                                        ' in all three counts.
                                        LoginOperatore = "---\---"
                                    End Try
                                    IndiceColonna += 1
                                    '
                                    ' Legge la descrizione dell'operatore
                                    DescrizioneOperatore = .GetString(IndiceColonna).Trim
                                    '
                                    ' Conta il numero di chiamate aperte
                                    Dim NumeroChiamateAssegnateAperte As Integer = 0
                                    '
                                    VerificaConnessioneGroupBy = False
                                    '
                                    ' Tabella delle chiamate assegnate Aperte
                                    Dim StringaSQL As String = "Select count(*) as ChiamateAssegnateAperte"
                                    ' Counts every StoricoChiamate row not yet closed with an
                                    ' assignment date for this login. It has no organization or
                                    ' ticket-type filter, so the number covers all of the
                                    ' operator's tickets in the table.
                                    StringaSQL += " from StoricoChiamate"
                                    StringaSQL += " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                    StringaSQL += " and DataChiusura is null"
                                    StringaSQL += " and DataAssegnazioneCorrente is not null"
                                    '
                                    Dim ComandoGroupBy As New SqlCommand(StringaSQL, ConnessioneGroupBy)
                                    ' The login is passed as a parameter and not concatenated into
                                    ' the SQL text, so quotes or backslashes in the name need no
                                    ' escaping.
                                    ComandoGroupBy.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)
                                    Dim ReaderGroupBy As SqlDataReader
                                    '
                                    Try
                                        ' The reader must be closed before the next count query
                                        ' can run on the same connection, which the Close calls
                                        ' below do.
                                        ReaderGroupBy = ComandoGroupBy.ExecuteReader()
                                    Catch Ex As Exception
                                        '
                                        ' Salva lo stato di errore
                                        VerificaConnessioneGroupBy = True
                                        '
                                        Dim ErroreConnessione As String = Ex.Message
                                    End Try
                                    '
                                    If Not VerificaConnessioneGroupBy Then
                                        ' Carica il conteggio restituito dalla Query
                                        With ReaderGroupBy
                                            'verifica che ci siano dati da visualizzare
                                            If .HasRows Then
                                                ' Legge la prima riga
                                                .Read()
                                                ' count(*) returns SQL int, which maps to Int32.
                                                ' With no matching rows it still returns one row
                                                ' holding 0, so the HasRows branch always runs.
                                                NumeroChiamateAssegnateAperte = .GetInt32(0)
                                                '
                                            End If
                                            .Close()
                                        End With
                                    End If
                                    '
                                    ' Conta il numero di chiamate sospese
                                    Dim NumeroChiamateAssegnateSospese As Integer = 0
                                    ' Same pattern as the open count, but it counts unclosed
                                    ' tickets that have a suspension date set.
                                    VerificaConnessioneGroupBy = False
                                    '
                                    ' Tabella delle chiamate assegnate Sospese
                                    StringaSQL = "Select count(*) as ChiamateAssegnateSospese"
                                    ' The three counts test different date columns independently,
                                    ' so one ticket with both an assignment date and a suspension
                                    ' date is counted in both columns.
                                    StringaSQL += " from StoricoChiamate"
                                    StringaSQL += " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                    StringaSQL += " and DataChiusura is null"
                                    StringaSQL += " and DataSospensione is not null"
                                    '
                                    ComandoGroupBy = New SqlCommand(StringaSQL, ConnessioneGroupBy)
                                    ComandoGroupBy.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)
                                    '
                                    Try
                                        ReaderGroupBy = ComandoGroupBy.ExecuteReader()
                                    Catch Ex As Exception
                                        '
                                        ' Salva lo stato di errore
                                        VerificaConnessioneGroupBy = True
                                        '
                                        Dim ErroreConnessione As String = Ex.Message
                                    End Try
                                    '
                                    If Not VerificaConnessioneGroupBy Then
                                        ' Carica il conteggio restituito dalla Query
                                        With ReaderGroupBy
                                            'verifica che ci siano dati da visualizzare
                                            If .HasRows Then
                                                ' Legge la prima riga
                                                .Read()
                                                NumeroChiamateAssegnateSospese = .GetInt32(0)
                                                '
                                            End If
                                            .Close()
                                        End With
                                    End If
                                    '
                                    ' Conta il numero di chiamate In Lavorazione
                                    Dim NumeroChiamateAssegnateInLavorazione As Integer = 0
                                    ' Third count, for unclosed tickets with
                                    ' DataLavorazioneCorrente set.
                                    VerificaConnessioneGroupBy = False
                                    '
                                    ' Tabella delle chiamate assegnate In Lavorazione
                                    StringaSQL = "Select count(*) as ChiamateAssegnateInLavorazione"
                                    StringaSQL += " from StoricoChiamate"
                                    StringaSQL += " where suser_sname(SIDOperatoreAssegnato) = @LoginOperatore"
                                    StringaSQL += " and DataChiusura is null"
                                    StringaSQL += " and DataLavorazioneCorrente is not null"
                                    '
                                    ComandoGroupBy = New SqlCommand(StringaSQL, ConnessioneGroupBy)
                                    ComandoGroupBy.Parameters.AddWithValue("@LoginOperatore", LoginOperatore)
                                    '
                                    Try
                                        ReaderGroupBy = ComandoGroupBy.ExecuteReader()
                                    Catch Ex As Exception
                                        '
                                        ' Salva lo stato di errore
                                        VerificaConnessioneGroupBy = True
                                        '
                                        Dim ErroreConnessione As String = Ex.Message
                                    End Try
                                    '
                                    If Not VerificaConnessioneGroupBy Then
                                        ' Carica il conteggio restituito dalla Query
                                        With ReaderGroupBy
                                            'verifica che ci siano dati da visualizzare
                                            If .HasRows Then
                                                ' Legge la prima riga
                                                .Read()
                                                NumeroChiamateAssegnateInLavorazione = .GetInt32(0)
                                                '
                                            End If
                                            .Close()
                                        End With
                                    End If
                                    '
                                    ' Aggiunge una nuova riga alla tabella
                                    GridOperatori.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Regular)
                                    ' Rows.Add with no arguments returns the index of the new
                                    ' empty row. The cells are then filled by looking up each
                                    ' column's index by name.
                                    Try
                                        ' Aggiunge la relativa riga nella GridView
                                        IndiceRigaAggiunta = GridOperatori.Rows.Add()
                                    Catch Ex As Exception
                                        MsgBox(My.Resources.Errore_durante_l_aggiunta_di_una_riga_alla_tabella_operatori_Il_sistema_ha_risposto_con_il_messaggio & ": " & Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try
                                    '
                                    ' Formatta lo stile della nuova riga
                                    RigaAggiunta = GridOperatori.Rows(IndiceRigaAggiunta)
                                    '
                                    ' Carica la descrizione dell'operatore
                                    GridOperatori(GridOperatori.Columns(NOME_COLONNA_DESCRIZIONE_OPERATORE).Index, IndiceRigaAggiunta).Value = DescrizioneOperatore
                                    '
                                    ' Carica la login dell'operatore
                                    GridOperatori(GridOperatori.Columns(NOME_COLONNA_LOGIN_OPERATORE).Index, IndiceRigaAggiunta).Value = LoginOperatore
                                    '
                                    ' Carica il numero delle chiamate assegnate aperte
                                    GridOperatori(GridOperatori.Columns(NOME_COLONNA_CHIAMATE_APERTE).Index, IndiceRigaAggiunta).Value = NumeroChiamateAssegnateAperte
                                    '
                                    ' Carica il numero delle chiamate assegnate In Lavorazione
                                    GridOperatori(GridOperatori.Columns(NOME_COLONNA_CHIAMATE_IN_LAVORAZIONE).Index, IndiceRigaAggiunta).Value = NumeroChiamateAssegnateInLavorazione
                                    '
                                    ' Carica il numero delle chiamate assegnate Sospese
                                    GridOperatori(GridOperatori.Columns(NOME_COLONNA_CHIAMATE_SOSPESE).Index, IndiceRigaAggiunta).Value = NumeroChiamateAssegnateSospese
                                    '
                                    ' Conserva come proprietà della riga il SID dell'operatore
                                    RigaAggiunta.Tag = SIDOperatore
                                    '
                                    ' Evidenzia la riga se è assegnato
                                    If Not SIDOperatoreAssegnato_internal Is Nothing Then
                                        ' Byte arrays cannot be compared by value with =, so both
                                        ' SIDs are turned into strings and compared as text. A
                                        ' match marks the operator that currently holds the
                                        ' ticket.
                                        If ModuliComuni_internal.BinaryToString(SIDOperatore) = ModuliComuni_internal.BinaryToString(SIDOperatoreAssegnato_internal) Then
                                            RigaAggiunta.DefaultCellStyle.BackColor = Color.Azure
                                            RigaAggiunta.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
                                        End If
                                    End If
                                    '
                                Loop
                            End If
                            '
                            .Close()
                        End With
                    Else
                        ' Elimina tutte le righe della tabella
                        GridOperatori.Rows.Clear()
                        '
                        ' Disabilita la griglia delle risorse
                        GridOperatori.Enabled = False
                        '
                        ' Aggiunge una nuova riga alla tabella degli operatori
                        IndiceRigaAggiunta = GridOperatori.Rows.Add()
                        ' Reached only when the operator query fails to execute. The grid is
                        ' emptied and disabled, and a single row shows the access-denied text in
                        ' the description column. That row carries no SID in its Tag.
                        RigaAggiunta = GridOperatori.Rows(IndiceRigaAggiunta)
                        '
                        ' Carica la descrizione dell'operatore nello stile head
                        RigaAggiunta.DefaultCellStyle.Font = New Font(GridOperatori.Font, GridOperatori.Font.Style Or FontStyle.Bold)
                        ' The row font is set to bold on the row style, which overrides the
                        ' regular font of the description column.
                        GridOperatori(GridOperatori.Columns(NOME_COLONNA_DESCRIZIONE_OPERATORE).Index, IndiceRigaAggiunta).Value = My.Resources.ACCESSO_NEGATO
                        '
                    End If
                    '
                End If
                '
                ' Adatta la colonna alla dimensione dei dati
                ColonnaLoginOperatore_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                ' AllCells sizes each column to its widest cell including the header, so widths
                ' are recomputed after every refill.
                ColonnaDescrizioneOperatore_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                ColonnaChiamateAperte_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                ColonnaChiamateSospese_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                '
                ' Chiude la connessione
                Connessione.Close()
                ' Both connections are closed after the loop. A failed open leaves its connection
                ' closed already, and Close on a closed SqlConnection does nothing.
                ConnessioneGroupBy.Close()
            End If
        End If
        '
    End Sub

#End Region

#End Region

#Region "Assegna chiamata"

    ''' <summary>
    ''' Assigns the ticket to the operator of the grid's current row. It returns True only when the
    ''' work-note dialog is confirmed and the procedure reports no error. A missing selection or a
    ''' cancelled dialog leaves the default return value, False.
    ''' </summary>
    Public Function SPChiamataAssegna() As Boolean
        '
        ' Assegna e ripianifica la response della chiamata
        Dim Errore As Boolean = False
        '
        Dim Messaggio As String = ""
        ' The dialog receives Workinfo and WorkinfoPrivato, and its Boolean result decides whether
        ' the assignment goes ahead.
        Dim FormInserimentoWI As New FormInserimentoWorkinfo350
        Dim Workinfo As String = ""
        Dim WorkinfoPrivato As Boolean = False
        Dim SIDOperatoreSelezionato() As Byte = Nothing
        '
        ' Carica il SID dell'operatore selezionato
        Try
            ' The Tag holds the SID bytes stored by CaricaTabellaOperatori. With no current row,
            ' CurrentRow is Nothing, and the exception reaches the catch that shows the
            ' not-selected message.
            SIDOperatoreSelezionato = CType(GridOperatori.CurrentRow.Tag, Byte())
        Catch Ex As Exception
            MsgBox(My.Resources.Operatore_non_selezionato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Errore = True
        End Try
        '
        ' Controlla che non ci siano errori
        If Not Errore Then
            'Chiede il workinfo con la finestra di dialogo
            Dim OK As Boolean = FormInserimentoWI.ShowDialogConDati(Workinfo, WorkinfoPrivato, False)
            '
            'Verifica se è stata confermata l'assegnazione
            If OK Then
                ' Imposta il cursore di attesa
                Cursor = Cursors.WaitCursor
                ' DoEvents lets the form repaint with the wait cursor before the procedure call
                ' blocks the UI thread.
                Application.DoEvents()
                '
                ' Richiama il servizio
                LogiXSP_internal.EseguiProcessoAScalare_SPChiamataAssegna_ASYNC(NomeServer_internal, _
                                                                                NomeDataBase_internal, _
                                                                                False, _
                                                                                SIDOrganizzazione_internal, _
                                                                                SIDTipoChiamata_internal, _
                                                                                CShort(AnnoRiferimento_internal), _
                                                                                CInt(NumeroChiamata_internal), _
                                                                                SIDTipoGruppoSupporto1Selezionato, _
                                                                                SIDTipoGruppoSupporto2Selezionato, _
                                                                                SIDGruppoSupportoSelezionato, _
                                                                                GUID_NULLO, _
                                                                                SIDOperatoreSelezionato, _
                                                                                Workinfo, _
                                                                                WorkinfoPrivato)
                '
                Cursor = Cursors.Default
                '
                If Not LogiXSP_internal.ErroreProcedura Then
                    ' Only the in-memory assignee is updated here. The grid highlight changes only
                    ' when CaricaTabellaOperatori runs again, because the row highlight is set
                    ' only during a fill.
                    SIDOperatoreAssegnato_internal = SIDOperatoreSelezionato
                    RaiseEvent ValoriSalvati()
                    '
                    RaiseEvent AssegnazioneAvvenuta()
                    '
                    Select Case StatusChiamata_internal
                        ' The message is chosen from the status read at load time. Select Case
                        ' runs only the first Case whose list contains the value, so a status
                        ' listed in more than one Case gets the earlier message.
                        Case StatusChiamata.APERTA, StatusChiamata.APERTA_ASSEGNATA, StatusChiamata.APERTA_ASSEGNATA, StatusChiamata.APERTA, StatusChiamata.APERTA
                            Messaggio = My.Resources.La_chiamata_è_stata_assegnata_correttamente
                        Case StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA, StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE
                            Messaggio = My.Resources.La_chiamata_è_stata_riassegnata_correttamente
                        Case StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_SOSPESA
                            Messaggio = My.Resources.La_chiamata_è_stata_riassegnata_correttamente & ". " & My.Resources.Lo_stato_di_lavorazione_del_ticket_è_stato_interrotto & "."
                        Case StatusChiamata.INDEFINITO, StatusChiamata.CHIUSA, StatusChiamata.CHIUSA, StatusChiamata.ANNULLATA, StatusChiamata.CHIUSA, StatusChiamata.CHIUSA, StatusChiamata.INDEFINITO
                            Messaggio = My.Resources.La_chiamata_è_stata_assegnata_correttamente
                    End Select
                    '
                    MsgBox(Messaggio, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    '
                    SPChiamataAssegna = True
                    '
                Else
                    '
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    ' On failure the assignee field and the status are left as they were and no
                    ' event is raised.
                    SPChiamataAssegna = False
                    '
                End If
                '
            End If

            '
        End If
        '

    End Function

#End Region

#Region "Eventi griglie"

    Private Sub GridOperatori_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridOperatori.CellContentClick
        '
    End Sub

    ''' <summary>
    ''' RowIndex is -1 for a double-click on the column header, which must not start an assignment.
    ''' The Boolean result of SPChiamataAssegna is not used here.
    ''' </summary>
    Private Sub GridOperatori_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridOperatori.CellDoubleClick
        '
        ' Controlla che sia stato fatto il doppio click su un record reale escludendo la testata
        If e.RowIndex >= 0 Then
            '
            ' Assegnamento della richiesta selezionata
            SPChiamataAssegna()
            '
        End If

    End Sub

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Returns the status captured by the last CaricaStatoChiamata call, not a fresh read.
    ''' </summary>
    Public ReadOnly Property StatusChiamata() As StatusChiamata
        Get
            StatusChiamata = StatusChiamata_internal
        End Get
    End Property

    ''' <summary>
    ''' These three properties read the embedded control on each access, so the filters in
    ''' CaricaTabellaOperatori and the arguments in SPChiamataAssegna always use its current
    ''' selection.
    ''' </summary>
    Public ReadOnly Property SIDTipoGruppoSupporto1Selezionato() As Guid
        Get
            SIDTipoGruppoSupporto1Selezionato = ControlloSelezioneSupportoInterno.SIDTipoGruppoSupporto1Selezionato
        End Get
    End Property
    '
    Public ReadOnly Property SIDTipoGruppoSupporto2Selezionato() As Guid
        Get
            SIDTipoGruppoSupporto2Selezionato = ControlloSelezioneSupportoInterno.SIDTipoGruppoSupporto2Selezionato
        End Get
    End Property
    '
    Public ReadOnly Property SIDGruppoSupportoSelezionato() As Guid
        Get
            SIDGruppoSupportoSelezionato = ControlloSelezioneSupportoInterno.SIDGruppoSupportoSelezionato
        End Get
    End Property
    '
#End Region

    Private Sub ControlloSelezioneSupportoInterno_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloSelezioneSupportoInterno.Load
        'nulla da inizializzare
    End Sub

    ''' <summary>
    ''' The event is relayed to this control's owner first, then the operator rows are reloaded for
    ''' the newly selected group.
    ''' </summary>
    Private Sub ControlloSelezioneSupportoInterno_ValoriModificati() Handles ControlloSelezioneSupportoInterno.ValoriModificati
        RaiseEvent ValoriModificati()
        '
        ' Ricarica la tabella degli operatori
        CaricaTabellaOperatori()
    End Sub
    
End Class
