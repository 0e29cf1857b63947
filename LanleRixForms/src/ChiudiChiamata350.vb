' A user control that shows one ticket, identified by organization, call type, year and number,
' and lets the operator choose up to three solution types and a note before closing the ticket
' through a stored procedure. CaricaDati must be called first: it creates the helper objects once,
' reads the ticket status, then reads the problem and solution types, note, closing date and
' closing operator from the database. Those values are passed to ControlloSelezioneTipoSoluzione.
' SPChiamataChiudi later reads the chosen solutions back from that control and closes the ticket.
' While loading, a flag keeps programmatic text changes from being reported as user edits through
' ValoriModificati.
Imports System.Threading

Imports System.Data
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni

''' <summary>
''' Hosts the labels, the note text box and the embedded ControlloSelezioneTipoSoluzione. The
''' containing form listens to ValoriModificati and ValoriSalvati and reads SwChiamataChiusa to
''' decide how to treat the ticket.
''' </summary>
Public Class ChiudiChiamata350


#Region "Variabili interne"

  '*** Variabili di funzionamento del controllo
  Private SwControlloInizializzato_internal As Boolean = False
  ''' <summary>
  ''' Starts as True, so TextChanged on the note box raises nothing until CaricaDati has finished
  ''' filling the controls and sets it to False.
  ''' </summary>
  Private SwControlloInCaricamento_internal As Boolean = True
  ''' <summary>
  ''' Read from the registry on every CaricaDati call and used only to format the closing date
  ''' label.
  ''' </summary>
  Private FormatoDataOraLunga_internal As String

  '*** Variabili sulla connessione al database
  Private NomeServer_internal As String
  Private NomeDataBase_internal As String
  ''' <summary>
  ''' Stored only on the first initialization. CaricaDati passes its own parameter straight to the
  ''' selection control.
  ''' </summary>
  Private ConnectionTimeOut_internal As Int16

  '*** Valori di chiave della chiamata
  Private SIDOrganizzazione_internal As Guid
  Private SIDTipoChiamata_internal As Guid
  Private AnnoRiferimento_internal As Int16
  Private NumeroChiamata_internal As Int32

  '*** Valori caricati dalla normal select Sql della chiamata
  Private CodiceTipoChiamata_internal As String
  ''' <summary>
  ''' Problem types of the ticket as read by CaricaDatiChiatmata are not used here; they are read by
  ''' CaricaDatiChiamata and handed to the selection control so it can offer solutions that match
  ''' each level.
  ''' </summary>
  Private SIDTipoProblema1_internal As Guid
  Private SIDTipoProblema2_internal As Guid
  Private SIDTipoProblema3_internal As Guid

  '*** Valori di tipo soluzione selezionati e modificati
  Private SIDTipoSoluzione1Selezionato_internal As Guid = GUID_NULLO
  ''' <summary>
  ''' The three solution fields hold the values stored in the database, or GUID_NULLO when none is
  ''' stored. They seed the selection control. The public SIDTipoSoluzione properties read the
  ''' control's current choice, not these fields.
  ''' </summary>
  Private SIDTipoSoluzione2Selezionato_internal As Guid = GUID_NULLO
  Private SIDTipoSoluzione3Selezionato_internal As Guid = GUID_NULLO

  ''' <summary>
  ''' True only when CaricaDatiChiamata found a closing date different from DATA_DUMMY.
  ''' </summary>
  Private SwChiamataChiusa_internal As Boolean = False


  ''' <summary>
  ''' Cleared after a successful close.
  ''' </summary>
  Private SwValoriModificati_internal As Boolean = False

  '*** Oggetto di accesso alle stored procedure
  Private LogiXSP_internal As SP

  '*** Oggetto di gestione delle icone
  Private Icone_internal As Icone

  '*** Oggetto di gestione delle chiavi di registro
  Private ChiaviRegistro_internal As ChiaviRegistro

  '*** Oggetto di gestione delle funzioni comuni
  Private ModuliComuni_internal As ModuliComuni.ModuliComuni


  ''' <summary>
  ''' Stays INDEFINITO until CaricaStatoChiamata asks ModuliComuni for the real status.
  ''' </summary>
  Private StatusChiamata_internal As StatusChiamata = StatusChiamata.INDEFINITO

#End Region


#Region "Eventi pubblici del controllo"

  '*** Evento di notifica valori salvati
  Public Event ValoriSalvati()

  '*** Evento di segnalazione valori modificati
  Public Event ValoriModificati()

#End Region


  ''' <summary>
  ''' Gestore evento di caricamento del controllo
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Private Sub ChiudiChiamata_Load(sender As Object, e As EventArgs) Handles Me.Load
    ' Localized captions are applied before the transparent backgrounds and the tab order are set.
    GlobalizzaControlli()

    '*** Gestione dei colori di fondo
    LabelDescrizioneDescrizioneOrganizzazione.BackColor = Color.Transparent
    LabelDescrizioneNumeroChiamata.BackColor = Color.Transparent
    LabelDescrizioneStatoChiamata.BackColor = Color.Transparent
    LabelDescrizioneTipiSoluzione.BackColor = Color.Transparent
    LabelDescrizioneDataChiusura.BackColor = Color.Transparent
    LabelDescrizioneLoginOperatoreChiusura.BackColor = Color.Transparent
    LabelDescrizioneNoteSoluzione.BackColor = Color.Transparent

    ' Gives the tab order selection control first (0), then the note box (1).
    Dim x As Int32 = 0
    ControlloSelezioneTipoSoluzione.TabIndex = x
    x += 1
    TextBoxNoteSoluzione.TabIndex = x
  End Sub

  ''' <summary>
  ''' Public, so the host can reapply the resource strings, for example after a change of UI
  ''' culture, without reloading the ticket.
  ''' </summary>
  Public Sub GlobalizzaControlli()
    LabelDescrizioneDescrizioneOrganizzazione.Text = My.Resources.Organizzazione
    LabelDescrizioneNumeroChiamata.Text = My.Resources.Numero_ticket
    LabelDescrizioneStatoChiamata.Text = My.Resources.Stato_del_ticket
    LabelDescrizioneTipiSoluzione.Text = My.Resources.Tipo_di_soluzione
    LabelDescrizioneDataChiusura.Text = My.Resources.Data_chiusura
    LabelDescrizioneLoginOperatoreChiusura.Text = My.Resources.Operatore_chiusura
    LabelDescrizioneNoteSoluzione.Text = My.Resources.Note
  End Sub

  ''' <summary>
  ''' Runs its body only once per control instance. Later calls with a different server, database or
  ''' timeout leave the stored fields and the helper objects unchanged.
  ''' </summary>
  Private Sub InizializzaControllo(NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Int16)
    ' The flag is set before the helpers are created, so a second call skips allocation even if
    ' the first one threw partway.
    If SwControlloInizializzato_internal = False Then
      SwControlloInizializzato_internal = True

      '*** Recupero le informazioni di base per il posizionamento della form di gestione
      NomeServer_internal = NomeServer
      NomeDataBase_internal = NomeDatabase
      ConnectionTimeOut_internal = ConnectionTimeOut

      '*** Alloco l'oggetto di accesso alle stored procedure
      LogiXSP_internal = New SP(ConnectionTimeOut)

      Icone_internal = New Icone

      ChiaviRegistro_internal = New ChiaviRegistro

      '*** Alloco l'oggetto di accesso alle funzioni comuni
      ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
    End If
  End Sub


  ''' <summary>
  ''' Carica i dati della chiamata da gestire.
  ''' - carica le informazioni nei controlli
  ''' - carica i controlli per variare la situazione
  ''' - carica lo stato della chiamata
  ''' </summary>
  ''' <param name="NomeServer">Nome dell'instanza del database server Sql</param>
  ''' <param name="NomeDataBase">Nome del database contenente la chiamata da gestire</param>
  ''' <param name="ConnectionTimeOut">Timeout assoluto in secondi per connessione al database Sql</param>
  ''' <param name="SIDOrganizzazione">Chiave dell'organizzazione contenente la chiamata da gestire</param>
  ''' <param name="SIDTipoChiamata">Chiave del tipo chiamata contenente la chiamata da gestire</param>
  ''' <param name="AnnoRiferimento">Anno di riferimento contenente la chiamata da gestire</param>
  ''' <param name="NumeroChiamata">Numero chiamata da gestire</param>
  ''' <remarks></remarks>
  Public Function CaricaDati(NomeServer As String,
                             NomeDataBase As String,
                             ConnectionTimeOut As Int16,
                             SIDOrganizzazione As Guid,
                             SIDTipoChiamata As Guid,
                             AnnoRiferimento As Int16,
                             NumeroChiamata As Int32) As Boolean

    '*** Inizializzo il controllo
    InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

    ' The initialization just above must come first, because ChiaviRegistro_internal does not
    ' exist before it.
    FormatoDataOraLunga_internal = ChiaviRegistro_internal.FormatoDataOraLunga

    SIDOrganizzazione_internal = SIDOrganizzazione
    SIDTipoChiamata_internal = SIDTipoChiamata
    AnnoRiferimento_internal = AnnoRiferimento
    NumeroChiamata_internal = NumeroChiamata

    ' The call type code is looked up with the parameters passed to this call, not with the stored
    ' server fields.
    CodiceTipoChiamata_internal = ModuliComuni_internal.LeggiCodiceTipoChiamata(NomeServer,
                                                                                NomeDataBase,
                                                                                SIDOrganizzazione,
                                                                                SIDTipoChiamata)

    LabelDescrizioneOrganizzazione.Text = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer,
                                                                                               NomeDataBase,
                                                                                               SIDOrganizzazione)
    ' Builds the displayed ticket number as code-year-number. For example, code "X", year 5 and
    ' number 57 give "X-5-57".
    LabelNumeroChiamata.Text = CodiceTipoChiamata_internal & "-" & CInt(AnnoRiferimento_internal) & "-" & NumeroChiamata_internal

    ' Set again here because CaricaDati can be called more than once. It stays True through the
    ' status load, the data load and rendering, so filling the note box does not raise
    ' ValoriModificati.
    SwControlloInCaricamento_internal = True

    '*** Carica lo stato della chiamata
    CaricaStatoChiamata()

    '*** Carica i dati dal database della chiamata da modificare
    CaricaDatiChiamata()

    ' This step has to follow CaricaDatiChiamata, which fills the three problem types and the
    ' three preselected solutions passed here. The control is configured as enabled and restricted
    ' to solutions allowed for closing.
    ControlloSelezioneTipoSoluzione.CaricaDatiConTipoProblema(TipoConfigurazioneControllo.ENABLED,
                                                              True,
                                                              True,
                                                              True,
                                                              TipoAutorizzazioneTipoSoluzione.CHIUSURA,
                                                              False,
                                                              NomeServer_internal,
                                                              NomeDataBase,
                                                              ConnectionTimeOut,
                                                              SIDOrganizzazione,
                                                              SIDTipoProblema1_internal,
                                                              SIDTipoProblema2_internal,
                                                              SIDTipoProblema3_internal,
                                                              SIDTipoSoluzione1Selezionato_internal,
                                                              SIDTipoSoluzione2Selezionato_internal,
                                                              SIDTipoSoluzione3Selezionato_internal)
    ' The selection control shows nothing new until Renderizza is called after its data has been
    ' loaded.
    ControlloSelezioneTipoSoluzione.Renderizza()

    ' From here on, edits in the note box or in the selection control are reported to the host as
    ' ValoriModificati.
    SwControlloInCaricamento_internal = False

    Return True
  End Function


  ''' <summary>
  ''' Uses only the stored key and connection fields, so it needs CaricaDati to have run first. It
  ''' can be called again later to refresh the status label.
  ''' </summary>
  Public Sub CaricaStatoChiamata()
    StatusChiamata_internal = ModuliComuni_internal.StatusChiamata350(NomeServer_internal,
                                                                      NomeDataBase_internal,
                                                                      SIDOrganizzazione_internal,
                                                                      SIDTipoChiamata_internal,
                                                                      AnnoRiferimento_internal,
                                                                      NumeroChiamata_internal)

    ' Turns the status value into display text, using " - " as the separator.
    LabelStatoChiamata.Text = ModuliComuni_internal.StatusChiamataDescrizione350(StatusChiamata_internal,
                                                                                 " - ",
                                                                                 True)
  End Sub

  '*** Aggiunge i parametri di chiave della chiamata al comando Sql
  Private Sub AggiungiParametriChiamata(cm As SqlCommand)
    ' Each of the three fallback queries gets a new SqlCommand, so the four key parameters have to
    ' be added to each one separately.
    cm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
    cm.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
    cm.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
    cm.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
  End Sub

  ''' <summary>
  ''' Reads one ticket into the fields and labels. On any failure, or when no row is found, every
  ''' value is reset to GUID_NULLO, an empty string or DATA_DUMMY, so the control always ends in a
  ''' consistent "not closed" state.
  ''' </summary>
  Private Sub CaricaDatiChiamata()
    Dim cnLANLERIX As SqlConnection
    Dim cmLANLERIX As SqlCommand
    Dim drLANLERIX As SqlDataReader = Nothing

    Dim SwErroreSql As Boolean = False
    Dim DescrizioneErrore As String = ""

    Dim QueryStringStoricoTicket_INTERNAL As String = ""
    Dim QueryStringTicketAssignedToMyGroups_INTERNAL As String = ""
    Dim QueryStringTicketAssignedToMe_INTERNAL As String = ""

    Dim IndiceServizio As Int32

    ' DATA_DUMMY marks "no closing date". The display logic at the end tests against it to decide
    ' whether the ticket is closed.
    Dim DataChiusura_INTERNAL As DateTime = DATA_DUMMY
    Dim OperatoreChiusura_INTERNAL As String = ""

    ' If opening the connection fails, the error text is kept and the queries are skipped. The
    ' outer Else branch then shows the error and resets the values.
    cnLANLERIX = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
    Try
      cnLANLERIX.Open()
    Catch ex As Exception
      SwErroreSql = True
      DescrizioneErrore = ex.Message
    End Try

    If Not SwErroreSql Then
      ' First attempt: the history table. suser_sname turns the stored operator SID into a SQL
      ' Server login name, so that column can be read as a string.
      QueryStringStoricoTicket_INTERNAL = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
      QueryStringStoricoTicket_INTERNAL += "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
      QueryStringStoricoTicket_INTERNAL += "   NoteSoluzione, DataChiusura, suser_sname(SIDOperatoreChiusura)"
      QueryStringStoricoTicket_INTERNAL += " from StoricoChiamate"
      QueryStringStoricoTicket_INTERNAL += " where SIDOrganizzazione = @SIDOrganizzazione"
      QueryStringStoricoTicket_INTERNAL += "   and SIDTipoChiamata = @SIDTipoChiamata"
      QueryStringStoricoTicket_INTERNAL += "   and AnnoRiferimento = @AnnoRiferimento"
      QueryStringStoricoTicket_INTERNAL += "   and NumeroChiamata = @NumeroChiamata"

      ' Second attempt, used only if the history query throws: the view of tickets assigned to the
      ' caller's groups. It has the same column order, so the reading code below works for any of
      ' the three sources.
      QueryStringTicketAssignedToMyGroups_INTERNAL = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
      QueryStringTicketAssignedToMyGroups_INTERNAL += "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
      QueryStringTicketAssignedToMyGroups_INTERNAL += "   NoteSoluzione, DataChiusura, suser_sname(SIDOperatoreChiusura)"
      QueryStringTicketAssignedToMyGroups_INTERNAL += " from VWListOfTicketsAssignedToMyGroups"
      QueryStringTicketAssignedToMyGroups_INTERNAL += " where SIDOrganizzazione = @SIDOrganizzazione"
      QueryStringTicketAssignedToMyGroups_INTERNAL += "   and SIDTipoChiamata = @SIDTipoChiamata"
      QueryStringTicketAssignedToMyGroups_INTERNAL += "   and AnnoRiferimento = @AnnoRiferimento"
      QueryStringTicketAssignedToMyGroups_INTERNAL += "   and NumeroChiamata = @NumeroChiamata"

      ' Third attempt: the view of tickets assigned directly to the caller, with the same column
      ' list again.
      QueryStringTicketAssignedToMe_INTERNAL = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
      QueryStringTicketAssignedToMe_INTERNAL += "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
      QueryStringTicketAssignedToMe_INTERNAL += "   NoteSoluzione, DataChiusura, suser_sname(SIDOperatoreChiusura)"
      QueryStringTicketAssignedToMe_INTERNAL += " from VWListOfTicketsAssignedToMe"
      QueryStringTicketAssignedToMe_INTERNAL += " where SIDOrganizzazione = @SIDOrganizzazione"
      QueryStringTicketAssignedToMe_INTERNAL += "   and SIDTipoChiamata = @SIDTipoChiamata"
      QueryStringTicketAssignedToMe_INTERNAL += "   and AnnoRiferimento = @AnnoRiferimento"
      QueryStringTicketAssignedToMe_INTERNAL += "   and NumeroChiamata = @NumeroChiamata"

      '*** Tento l'accesso alla chiamata nello storico cronologico
      cmLANLERIX = New SqlCommand(QueryStringStoricoTicket_INTERNAL, cnLANLERIX)
      ' A query that runs and returns no rows does not count as an error here, so the views are
      ' tried only when ExecuteReader throws.
      AggiungiParametriChiamata(cmLANLERIX)
      Try
        drLANLERIX = cmLANLERIX.ExecuteReader()
      Catch ex As Exception
        SwErroreSql = True
        DescrizioneErrore = ex.Message
      End Try

      ' Each fallback clears the error flag before trying the next source. After the last attempt,
      ' DescrizioneErrore holds only the most recent failure message.
      If SwErroreSql Then
        '*** Tento l'accesso alla chiamata come operatore gestore e/o titolare dell'incarico
        SwErroreSql = False
        ' No reader is open at this point because the previous ExecuteReader threw, so the same
        ' connection can run the new command.
        cmLANLERIX = New SqlCommand(QueryStringTicketAssignedToMyGroups_INTERNAL, cnLANLERIX)
        AggiungiParametriChiamata(cmLANLERIX)
        Try
          drLANLERIX = cmLANLERIX.ExecuteReader()
        Catch ex As Exception
          SwErroreSql = True
          DescrizioneErrore = ex.Message
        End Try
        If SwErroreSql Then
          '*** Tento l'accesso alla chiamata come assegnatario diretto dell'incarico
          SwErroreSql = False
          ' This is the last source. If it also throws, the error branch below shows its message.
          cmLANLERIX = New SqlCommand(QueryStringTicketAssignedToMe_INTERNAL, cnLANLERIX)
          AggiungiParametriChiamata(cmLANLERIX)
          Try
            drLANLERIX = cmLANLERIX.ExecuteReader()
          Catch ex As Exception
            SwErroreSql = True
            DescrizioneErrore = ex.Message
          End Try
        End If
      End If

      ' On success, drLANLERIX is the reader from whichever of the three queries ran first without
      ' throwing.
      If Not SwErroreSql Then
        With drLANLERIX
          ' If several rows match, each Read overwrites the fields, so the values of the last row
          ' are the ones kept.
          If .HasRows Then
            '*** Carico le informazioni in memoria
            While .Read
              ' Columns are read by position in the order of the SELECT list: three problem types
              ' at 0 to 2, three solution types at 3 to 5, then the note at 6, the closing date at
              ' 7 and the operator at 8.
              IndiceServizio = 0
              '*** SIDTipoProblema1
              SIDTipoProblema1_internal = .GetGuid(IndiceServizio)

              '*** SIDTipoProblema2
              IndiceServizio += 1
              SIDTipoProblema2_internal = .GetGuid(IndiceServizio)

              '*** SIDTipoProblema3
              IndiceServizio += 1
              SIDTipoProblema3_internal = .GetGuid(IndiceServizio)

              '*** SIDTipoSoluzione1
              IndiceServizio += 1
              ' A NULL solution makes GetGuid throw, and the catch turns it into GUID_NULLO,
              ' meaning "no solution at this level". The problem-type columns above have no such
              ' fallback.
              Try
                SIDTipoSoluzione1Selezionato_internal = .GetGuid(IndiceServizio)
              Catch ex As Exception
                SIDTipoSoluzione1Selezionato_internal = GUID_NULLO
              End Try

              '*** SIDTipoSoluzione2
              IndiceServizio += 1
              Try
                SIDTipoSoluzione2Selezionato_internal = .GetGuid(IndiceServizio)
              Catch ex As Exception
                SIDTipoSoluzione2Selezionato_internal = GUID_NULLO
              End Try

              '*** SIDTipoSoluzione3
              IndiceServizio += 1
              Try
                SIDTipoSoluzione3Selezionato_internal = .GetGuid(IndiceServizio)
              Catch ex As Exception
                SIDTipoSoluzione3Selezionato_internal = GUID_NULLO
              End Try

              '*** NoteSoluzione
              IndiceServizio += 1
              Try
                ' Filling the note box here raises TextChanged, which stays silent because the
                ' loading flag is still True.
                TextBoxNoteSoluzione.Text = .GetString(IndiceServizio).Trim
              Catch ex As Exception
                TextBoxNoteSoluzione.Text = ""
              End Try

              '*** DATA_CHIUSURA
              IndiceServizio += 1
              Try
                ' A NULL closing date throws and falls back to DATA_DUMMY, which later marks the
                ' ticket as still open.
                DataChiusura_INTERNAL = .GetDateTime(IndiceServizio)
              Catch ex As Exception
                DataChiusura_INTERNAL = DATA_DUMMY
              End Try

              '*** SIDOperatoreChiusura
              IndiceServizio += 1
              Try
                ' suser_sname can return NULL, for example when no SID is stored, and that leaves
                ' the operator empty.
                OperatoreChiusura_INTERNAL = .GetString(IndiceServizio).Trim
              Catch ex As Exception
                OperatoreChiusura_INTERNAL = ""
              End Try
            End While
          Else
            ' No matching row: every value is reset, so earlier data from a previous CaricaDati
            ' call is not left behind.
            SIDTipoProblema1_internal = GUID_NULLO
            SIDTipoProblema2_internal = GUID_NULLO
            SIDTipoProblema3_internal = GUID_NULLO
            SIDTipoSoluzione1Selezionato_internal = GUID_NULLO
            SIDTipoSoluzione2Selezionato_internal = GUID_NULLO
            SIDTipoSoluzione3Selezionato_internal = GUID_NULLO
            TextBoxNoteSoluzione.Text = ""
            DataChiusura_INTERNAL = DATA_DUMMY
            OperatoreChiusura_INTERNAL = ""
          End If

          '*** Chiudo la connessione con l'origine dati
          .Close()
        End With
      Else
        ' A query failed in all three sources. The last error is shown and the same reset is
        ' applied as when no row is found.
        MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        SIDTipoProblema1_internal = GUID_NULLO
        SIDTipoProblema2_internal = GUID_NULLO
        SIDTipoProblema3_internal = GUID_NULLO
        SIDTipoSoluzione1Selezionato_internal = GUID_NULLO
        SIDTipoSoluzione2Selezionato_internal = GUID_NULLO
        SIDTipoSoluzione3Selezionato_internal = GUID_NULLO
        TextBoxNoteSoluzione.Text = ""
        DataChiusura_INTERNAL = DATA_DUMMY
        OperatoreChiusura_INTERNAL = ""
      End If

      '*** Chiudo la connessione
      cnLANLERIX.Close()
    Else
      ' The connection could not be opened. The same message and reset are used as for a query
      ' failure.
      MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

      SIDTipoProblema1_internal = GUID_NULLO
      SIDTipoProblema2_internal = GUID_NULLO
      SIDTipoProblema3_internal = GUID_NULLO
      SIDTipoSoluzione1Selezionato_internal = GUID_NULLO
      SIDTipoSoluzione2Selezionato_internal = GUID_NULLO
      SIDTipoSoluzione3Selezionato_internal = GUID_NULLO
      TextBoxNoteSoluzione.Text = ""
      DataChiusura_INTERNAL = DATA_DUMMY
      OperatoreChiusura_INTERNAL = ""
    End If

    '*** Presenta le informazioni
    If DataChiusura_INTERNAL = DATA_DUMMY Then
      ' No closing date, either because the data is missing or because of an error, means the
      ' ticket is treated as open and both closing labels are cleared.
      SwChiamataChiusa_internal = False
      LabelDataChiusura.Text = ""
      LabelLoginOperatoreChiusura.Text = ""
    Else
      ' Example: with a real closing date and a blank operator, the date is shown in the long
      ' registry format and the operator label shows "---\---".
      SwChiamataChiusa_internal = True
      LabelDataChiusura.Text = Format(DataChiusura_INTERNAL, FormatoDataOraLunga_internal)
      If OperatoreChiusura_INTERNAL.Trim = "" Then
        LabelLoginOperatoreChiusura.Text = "---\---"
      Else
        LabelLoginOperatoreChiusura.Text = OperatoreChiusura_INTERNAL
      End If
    End If
  End Sub


  Private Sub ImageComboTipiSoluzione1_Load(sender As Object, e As EventArgs)
  End Sub

  Private Sub ImageComboTipiSoluzione2_Load(sender As Object, e As EventArgs)
  End Sub

  Private Sub ImageComboTipiSoluzione3_Load(sender As Object, e As EventArgs)
  End Sub

  ''' <summary>
  ''' Raises ValoriModificati only after loading, so that the host sees real user edits to the note
  ''' and not the programmatic assignment.
  ''' </summary>
  Private Sub TextBoxNoteSoluzione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteSoluzione.TextChanged
    If SwControlloInCaricamento_internal = False Then
      '*** Evento di notifica modifiche eseguite in caso di ValoriModificati
      RaiseEvent ValoriModificati()
    End If
  End Sub

  '*** Selezione del tipo soluzione di livello 1
  Public ReadOnly Property SIDTipoSoluzione1 As Guid
    Get
      ' Returns the level-1 solution currently chosen in the selection control, which may differ
      ' from the one loaded from the database. SPChiamataChiudi sends these values.
      Return ControlloSelezioneTipoSoluzione.SIDTipoSoluzione1Selezionato
    End Get
  End Property

  '*** Selezione del tipo soluzione di livello 2
  Public ReadOnly Property SIDTipoSoluzione2 As Guid
    Get
      Return ControlloSelezioneTipoSoluzione.SIDTipoSoluzione2Selezionato
    End Get
  End Property

  '*** Selezione del tipo soluzione di livello 3
  Public ReadOnly Property SIDTipoSoluzione3 As Guid
    Get
      Return ControlloSelezioneTipoSoluzione.SIDTipoSoluzione3Selezionato
    End Get
  End Property

  '*** Ritorna True se il ticket è chiuso, false se è ancora aperto e può essere gestito normalmente
  Public ReadOnly Property SwChiamataChiusa As Boolean
    Get
      ' Reflects the closing date found by the last CaricaDatiChiamata run, and is not updated by
      ' SPChiamataChiudi.
      Return SwChiamataChiusa_internal
    End Get
  End Property

  '*** Esegue la Stored Procedure che chiude il ticket
  Public Function SPChiamataChiudi() As Boolean
    ' Shows the wait cursor on the parent container. DoEvents lets the cursor change paint before
    ' the database call starts, so Parent must not be Nothing when this is called.
    Parent.Cursor = Cursors.WaitCursor
    Application.DoEvents()

    ' Sends the ticket key, the three solutions chosen now in the selection control and the
    ' trimmed note text to the close procedure.
    LogiXSP_internal.EseguiProcessoAScalare_SPChiamataChiudi_ASYNC(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, TextBoxNoteSoluzione.Text.Trim)

    Parent.Cursor = Cursors.Default

    ' Success or failure is read from ErroreProcedura after the call returns. DescrizioneErrore
    ' holds the message to show on failure.
    If LogiXSP_internal.ErroreProcedura = False Then
      '*** Evento di notifica salvataggio modifiche eseguite in caso di ValoriSalvati
      RaiseEvent ValoriSalvati()

      ' Raises ValoriSalvati before clearing the modified flag and before showing the
      ' confirmation, so the host can react as soon as the close succeeds.
      SwValoriModificati_internal = False

      MsgBox(My.Resources.Il_ticket_è_stato_chiuso_correttamente,
             MsgBoxStyle.Information,
             My.Resources.Attenzione)
    Else
      MsgBox(LogiXSP_internal.DescrizioneErrore,
             MsgBoxStyle.Critical,
             My.Resources.Attenzione)
    End If

    ' Returns True when the procedure reported no error, which is the same condition that raised
    ' ValoriSalvati above.
    Return Not LogiXSP_internal.ErroreProcedura
  End Function


  '*** Evento scatenato all'atto del caricamento iniziale del controllo sconnesso di gestione tipo soluzione
  Private Sub ControlloSelezioneTipoSoluzione_Load(sender As Object, e As EventArgs) Handles ControlloSelezioneTipoSoluzione.Load
  End Sub


  '*** Evento scatenato all'atto della modifica di uno o più valori nel controllo sconnesso di gestione tipo soluzione
  Private Sub ControlloSelezioneTipoSoluzione_ValoriModificati() Handles ControlloSelezioneTipoSoluzione.ValoriModificati
    '*** Evento di notifica modifiche eseguite in caso di ValoriModificati
    RaiseEvent ValoriModificati()
  End Sub

End Class
