' Dialog for viewing and editing one hardware record. A caller passes the server, database,
' timeout, schema version and hardware GUID to ShowDialogConDati, which looks up the record's
' location chain through Postazioni, hands all those GUIDs to the embedded
' OggettoModificaHardware300 control and shows the form modally. The control raises
' ValoriModificati whenever the user edits, which marks the form dirty and enables Applica. OK and
' Applica copy the control's properties into private fields, run four duplicate checks inside the
' organization, then pass the fields to SP.SPHardwareCreaOModifica_ASYNC. Indietro and Avanti step
' through the caller's DataGridView by row Tag and reload the control, while Closing guards
' unsaved edits; the flags ValoriModificati and OggettoModificato are the state all handlers
' share, and the second is what ShowDialogConDati returns.
Imports System.ComponentModel
Imports LanleRix.StoredProcedures
Imports System.Xml

Public Class FormModificaHardware300
    ''' <summary>
    ''' Declared Shadows, so it hides rather than overrides any inherited member named
    ''' ShowDialogConDati. This overload is the one that receives the hardware list window: storing
    ''' it lets OK and Applica refresh the edited grid row, and the Indietro and Avanti buttons stay
    ''' visible. The flow is fixed: copy the inputs into fields, look up the location GUIDs, then
    ''' either load the control and block in ShowDialog or show a not-found message. The result is
    ''' OggettoModificato, so a record that cannot be found yields False.
    ''' </summary>
    Public Shadows Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, ByVal Hardware As Guid, ByRef OggettoControlliRemoti As Object, ByRef Griglia As DataGridView, ByRef FinestraElenco As FormElencoHardwareEreditato300) As Boolean
        Dim OggettoCaricato As Boolean
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim TabellaSQL As SqlClient.SqlDataReader
        Dim ErroreConnessioneSQL As Boolean
        Dim ErroreComandoSQL As Boolean
        Dim DescrizioneErroreSQL As String
        Dim SP As StoredProcedures.SP
        Dim StringaSQL As String

        'Carica i dati sul form
        NomeServer = Server
        NomeDataBase = DataBase
        ' ConnectionTimeOut is kept as a field because ButtonOK, ButtonApplica, the navigation
        ' handlers and the export buttons build their own SP or ModuliComuni objects from it
        ' later.
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB
        SP = New StoredProcedures.SP(ConnectionTimeOut)
        ' Version comparison goes component by component: a database at 2.9.5 is below 3.0.0 and
        ' the change-log button is disabled, while 3.0.0 or 3.1 keeps it enabled. A Version built
        ' with only two parts, such as 3.0, has an undefined build number that compares as lower,
        ' so it also counts as below 3.0.0 here.
        If VersioneDataBase < New Version(3, 0, 0) Then
            ButtonLogModifiche.Enabled = False
        End If
        SIDHardware = Hardware
        ' The grid is the caller's own DataGridView; navigation reads its selected row and row
        ' Tags, and a successful save passes its selected index to the list window, so the grid
        ' must keep a selected row while the dialog is open.
        GrigliaHardware = Griglia
        FinestraElencoHardware300 = FinestraElenco
        '--------------------------------------------------------
        'Apre la connessione al db
        '--------------------------------------------------------
        ConnessioneSQL = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' A failed Open only sets the flag and keeps the message; the lookup below is skipped,
        ' OggettoCaricato keeps its default False, and the user gets the not-found message instead
        ' of the connection error.
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessioneSQL = True
            DescrizioneErroreSQL = Errore.Message
        End Try
        '--------------------------------------------------------

        '--------------------------------------------------------
        'Recupera i SID dell'oggetto
        '--------------------------------------------------------
        If Not (ErroreConnessioneSQL = True) Then
            ' Looks up the location chain of the hardware through Postazioni, joined on both
            ' organization and workstation, so a hardware row whose workstation is missing in its
            ' own organization returns nothing and is handled as not found. The GUID goes into the
            ' text in its default ToString form, 32 hex digits in 8-4-4-4-12 groups between the
            ' quotes, which SQL Server converts for the comparison.
            StringaSQL = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito,"
            StringaSQL += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
            StringaSQL += " Postazioni.SIDPostazione"
            StringaSQL += " from Hardware"
            StringaSQL += " inner join Postazioni"
            StringaSQL += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            StringaSQL += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            StringaSQL += " where Hardware.SIDHardware = '" & SIDHardware.ToString & "'"
            '------------------------------------------------
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            ' A command failure is caught the same way; TabellaSQL is then never assigned, which
            ' is why the reader block below is guarded by ErroreComandoSQL.
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch Errore As Exception
                ErroreComandoSQL = True
                DescrizioneErroreSQL = Errore.Message
            End Try
            '------------------------------------------------

            '------------------------------------------------
            If Not (ErroreComandoSQL = True) Then
                With TabellaSQL

                    ' Only the first row is read, and the ordinals 0 to 6 follow the column order
                    ' of the select, from organization down to workstation. These fields replace
                    ' any earlier location so that CaricaDati and later saves all work on the same
                    ' record; a NULL in any of these columns would make GetGuid throw.
                    If .HasRows Then
                        .Read()
                        SIDOrganizzazione = .GetGuid(0)
                        SIDArea = .GetGuid(1)
                        SIDSito = .GetGuid(2)
                        SIDBuilding = .GetGuid(3)
                        SIDPiano = .GetGuid(4)
                        SIDRoom = .GetGuid(5)
                        SIDPostazione = .GetGuid(6)
                        OggettoCaricato = True
                    Else
                        OggettoCaricato = False
                    End If
                    ' The reader is closed before the connection is closed just below, releasing
                    ' it while the connection is still open.
                    .Close()
                End With
            End If
            '------------------------------------------------

            'Chiude la connessione
            '--------------------------------------------------------
            ConnessioneSQL.Close()
            '--------------------------------------------------------
        End If
        '--------------------------------------------------------

        If OggettoCaricato = True Then
            'Carica l'oggetto Hardware
            OggettoModificaHardware300.CaricaDati(Server, DataBase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
            ' CaricaDati must run before this, because StringaHardwareEstesa is read from the
            ' loaded control; the Load handler reads it again after GlobalizzaControlli has put
            ' the generic resource title in its place.
            Me.Text = OggettoModificaHardware300.StringaHardwareEstesa
            ' ShowDialog blocks until the form closes, either through Me.Close after a successful
            ' OK or through the user closing it past the Closing guard; only then does execution
            ' reach the Return below.
            ShowDialog()
        Else
            ' The same message covers a missing row, a failed connection and a failed query, since
            ' all three leave OggettoCaricato False; the dialog itself is not shown in that case.
            MsgBox(My.Resources.L_oggetto_richiesto_non_è_stato_trovato_È_possibile_che_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' True once any save in the dialog succeeded, including an Applica save followed by
        ' closing without OK, because nothing sets OggettoModificato back to False after Load.
        Return OggettoModificato
    End Function

    ''' <summary>
    ''' Variant for callers without a list window: it takes only the grid, leaves
    ''' FinestraElencoHardware300 unassigned and hides the navigation buttons, so on a new form the
    ''' OK and Applica handlers skip the list row refresh. Apart from that it runs the same lookup,
    ''' load and ShowDialog sequence as the first overload and returns OggettoModificato in the same
    ''' way.
    ''' </summary>
    Public Shadows Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal VersioneDB As Version, ByVal Hardware As Guid, ByRef Griglia As DataGridView) As Boolean
        Dim OggettoCaricato As Boolean
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim TabellaSQL As SqlClient.SqlDataReader
        Dim ErroreConnessioneSQL As Boolean
        Dim ErroreComandoSQL As Boolean
        Dim DescrizioneErroreSQL As String
        Dim SP As StoredProcedures.SP
        Dim StringaSQL As String

        'Carica i dati sul form
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB
        SP = New StoredProcedures.SP(ConnectionTimeOut)
        ' As in the other overload, the change log button is disabled below 3.0.0.
        If VersioneDataBase < New Version(3, 0, 0) Then
            ButtonLogModifiche.Enabled = False
        End If
        SIDHardware = Hardware
        ' Indietro and Avanti are hidden rather than disabled, so the user cannot click them and
        ' their handlers never step through GrigliaHardware on this path.
        ButtonIndietro.Visible = False
        ButtonAvanti.Visible = False
        GrigliaHardware = Griglia
        '---------------------------------------------------
        'Apre la connessione al db
        '--------------------------------------------------------
        ConnessioneSQL = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch Errore As Exception
            ErroreConnessioneSQL = True
            DescrizioneErroreSQL = Errore.Message
        End Try
        '--------------------------------------------------------

        '--------------------------------------------------------
        'Recupera i SID dell'oggetto
        '--------------------------------------------------------
        If Not (ErroreConnessioneSQL = True) Then
            ' Identical to the first overload's lookup: the inner join through Postazioni yields
            ' the seven location GUIDs, or no row when the hardware or its workstation is missing.
            StringaSQL = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito,"
            StringaSQL += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
            StringaSQL += " Postazioni.SIDPostazione"
            StringaSQL += " from Hardware"
            StringaSQL += " inner join Postazioni"
            StringaSQL += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            StringaSQL += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
            StringaSQL += " where Hardware.SIDHardware = '" & SIDHardware.ToString & "'"
            '------------------------------------------------
            ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
            Try
                TabellaSQL = ComandoSQL.ExecuteReader
            Catch Errore As Exception
                ErroreComandoSQL = True
                DescrizioneErroreSQL = Errore.Message
            End Try
            '------------------------------------------------

            '------------------------------------------------
            If Not (ErroreComandoSQL = True) Then
                With TabellaSQL

                    ' Fills the same location fields as the first overload; if the query fails or
                    ' returns nothing, OggettoCaricato stays False and the not-found message below
                    ' is shown.
                    If .HasRows Then
                        .Read()
                        SIDOrganizzazione = .GetGuid(0)
                        SIDArea = .GetGuid(1)
                        SIDSito = .GetGuid(2)
                        SIDBuilding = .GetGuid(3)
                        SIDPiano = .GetGuid(4)
                        SIDRoom = .GetGuid(5)
                        SIDPostazione = .GetGuid(6)
                        OggettoCaricato = True
                    Else
                        OggettoCaricato = False
                    End If
                    .Close()
                End With
            End If
            '------------------------------------------------

            'Chiude la connessione
            '--------------------------------------------------------
            ConnessioneSQL.Close()
            '--------------------------------------------------------
        End If
        '--------------------------------------------------------

        If OggettoCaricato = True Then
            'Carica l'oggetto Hardware
            OggettoModificaHardware300.CaricaDati(Server, DataBase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
            Me.Text = OggettoModificaHardware300.StringaHardwareEstesa
            ShowDialog()
        Else
            MsgBox(My.Resources.L_oggetto_richiesto_non_è_stato_trovato_È_possibile_che_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return OggettoModificato
    End Function

    Private NodoPadre As TreeNode
    Private FinestraInCaricamento As Boolean
    ''' <summary>
    ''' Dirty flag: set True only by the control's ValoriModificati event, cleared by Load, by a
    ''' successful save and when the user agrees to discard edits before moving to another row;
    ''' Closing and the navigation buttons ask for confirmation only while it is True.
    ''' </summary>
    Private ValoriModificati As Boolean
    ''' <summary>
    ''' Despite the inline note, both ButtonOK and ButtonApplica set this to True after a successful
    ''' save; Load resets it, and ShowDialogConDati returns it.
    ''' </summary>
    Private OggettoModificato As Boolean = False 'Se True allora l'utente ha premuto "Ok"
    Private NomeServer As String = ""
    Private NomeDataBase As String = ""
    ''' <summary>
    ''' Passed on to every SP and ModuliComuni object the handlers create, except the one in the
    ''' help button, and to CaricaDati whenever a record is loaded.
    ''' </summary>
    Private ConnectionTimeOut As Short
    Private VersioneDataBase As Version
    Private ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix = Nothing
    ''' <summary>
    ''' Class-level connection, command and reader used by ButtonApplica and the two navigation
    ''' handlers. The ShowDialogConDati overloads and ButtonOK declare locals with the same names,
    ''' which shadow these fields, so their work never changes them.
    ''' </summary>
    Private ConnessioneSQL As SqlClient.SqlConnection
    Private ComandoSQL As SqlClient.SqlCommand
    Private TabellaSQL As SqlClient.SqlDataReader
    ''' <summary>
    ''' These flags keep their value from one handler run to the next, which is why the navigation
    ''' handlers set both back to False before each lookup.
    ''' </summary>
    Private ErroreConnessioneSQL As Boolean
    Private ErroreComandoSQL As Boolean
    Private ErroreTabellaSQL As Boolean
    Private DescrizioneErroreSQL As String = ""
    Private StringaSQL As String = ""
    'ID per modificare e cancellare l'oggetto
    Private SIDOrganizzazione As Guid
    ''' <summary>
    ''' Location chain of the current record, from area down to workstation, filled from the
    ''' Postazioni lookup together with SIDOrganizzazione. They are passed unchanged to CaricaDati
    ''' and to the save call, and are overwritten only when a lookup returns a row, so a failed
    ''' navigation leaves them describing the record still shown.
    ''' </summary>
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    ''' <summary>
    ''' Key of the record on screen. It changes when Indietro or Avanti loads another row, and it is
    ''' used to exclude the record itself from the duplicate counts and to name the record in the
    ''' save, XML export and mail attachment calls.
    ''' </summary>
    Private SIDHardware As Guid
    'Hardware
    Private DescrizioneHardware As String = ""
    ''' <summary>
    ''' The fields in this group that ButtonOK and ButtonApplica copy from the control form a
    ''' snapshot taken at the start of each save and passed to the save call; nothing here writes
    ''' them back into the control.
    ''' </summary>
    Private NomeNetBIOS As String = ""
    Private AttivaAggiornamentoAutomatico As Boolean
    Private DataUltimoAggiornamentoAutomatico As Date
    Private SIDTipoHardware As Guid
    Private DescrizioneTipoHardware As String = ""
    Private TipoIcona As Byte
    Private SIDProduttoreHardware As Guid
    Private DescrizioneProduttore As String = ""
    Private SIDModelloHardware As Guid
    Private DescrizioneModello As String = ""
    Private DominioWorkgroup As String = ""
    Private NomeSistemaOperativo As String = ""
    Private VersioneSistemaOperativo As String = ""
    Private ServicePackSistemaOperativo As String = ""
    Private LinguaSistemaOperativo As String = ""
    Private VersioneBIOS As String = ""
    Private DataBIOS As Date
    Private PasswordBIOS As String = ""
    Private IndirizzoMAC As String = ""
    Private IndirizzoIPv4 As String = ""
    Private IndirizzoIPv6 As String = ""
    Private RAM As Long
    Private NumeroCPU As Byte
    Private TipoCPU As String = ""
    Private VelocitàCPU As Integer
    Private DataUltimaLogin As Date
    Private LoginUtente As String = ""
    Private NomeUtente As String = ""
    Private NumeroBolla As String = ""
    ''' <summary>
    ''' Kept as text and converted with CDate only when the save call is built, using the current
    ''' culture's date rules, so the text must be a valid date in that culture; blank or non-date
    ''' text makes CDate throw an InvalidCastException.
    ''' </summary>
    Private DataBolla As String = ""
    Private Matricola As String = ""
    Private SerialNumber As String = ""
    ''' <summary>
    ''' Parsed from the control's UUIDStringa during a save; blank text becomes
    ''' ModuloInizio.GUID_NULLO, which also switches off the UUID duplicate check.
    ''' </summary>
    Private UUID As Guid
    Private MatricolaRilevata As String = ""
    Private SerialNumberRilevato As String = ""
    Private UUIDRilevato As Guid
    Private DurataGaranziaMesi As Byte
    Private DataDecorrenzaGaranzia As Date
    Private AttivaAssistenzaHardware As Boolean
    Private DataModifica As Date
    Private DescrizioneOperatoreModifica As String = ""
    Private SIDFornitore As Guid
    Private DescrizioneFornitore As String = ""
    'Centro di costo
    Private SIDCentroCosto As Guid
    Private DescrizioneCentroCosto As String = ""
    Private SIDCentroSubCosto As Guid
    Private DescrizioneCentroSubCosto As String = ""
    Private SIDCentroSubSubCosto As Guid
    Private DescrizioneCentroSubSubCosto As String = ""
    'Gruppo di supporto
    Private SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String = ""
    Private Note As String
    ''' <summary>
    ''' Single-letter codes held as strings for the three contract kinds named by these fields.
    ''' </summary>
    Private CONTRATTO_SENZA_SCADENZA As String = "I"
    Private CONTRATTO_A_SCADENZA As String = "S"
    Private CONTRATTO_A_CONSUMO As String = "C"
    'Contratto
    Private SIDContratto As Guid
    Private DescrizioneContratto As String = ""
    Private TipoContratto As Byte
    Private DataScadenzaContratto As Date
    Private NumeroTicketMax As Long
    Private NumeroTicketUsati As Long
    'Priorità
    Private SIDPriorità As Guid
    Private DescrizionePriorità As String = ""
    Private MinutiResponse As Integer
    Private MinutiFix As Integer
    'Copertura
    Private SIDCopertura As Guid
    Private DescrizioneCopertura As String = ""
    ''' <summary>
    ''' References supplied by ShowDialogConDati; FinestraElencoHardware300 is Nothing unless the
    ''' first overload set it, and the save handlers test for that before refreshing a list row.
    ''' </summary>
    Private GrigliaHardware As DataGridView
    Private FinestraElencoHardware300 As FormElencoHardwareEreditato300


    ''' <summary>
    ''' Runs when ShowDialog first shows the form, after CaricaDati has already filled the control.
    ''' GlobalizzaControlli goes first because it writes a generic title that the next line replaces
    ''' with the hardware string; the two flags are cleared so the dialog opens clean and returns
    ''' False unless a save succeeds.
    ''' </summary>
    Private Sub FormSchedaHardware_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim Indice As Integer

        GlobalizzaControlli()
        Me.Text = OggettoModificaHardware300.StringaHardwareEstesa

        ValoriModificati = False
        OggettoModificato = False

        ' Tab order is assigned from a running counter: the hardware control gets 0, then
        ' ButtonHelp 1, ButtonSalva 2, ButtonAllegaEInvia 3, ButtonStampa 4, ButtonLogModifiche 5,
        ' ButtonIndietro 6, ButtonAvanti 7, ButtonOK 8, ButtonAnnulla 9 and ButtonApplica 10.
        ' Adding a control means placing its assignment at the wanted point in this chain.
        Indice = 0
        OggettoModificaHardware300.TabIndex = Indice
        Indice += 1
        Me.ButtonHelp.TabIndex = Indice
        Indice += 1
        Me.ButtonSalva.TabIndex = Indice
        Indice += 1
        Me.ButtonAllegaEInvia.TabIndex = Indice
        Indice += 1
        Me.ButtonStampa.TabIndex = Indice
        Indice += 1
        Me.ButtonLogModifiche.TabIndex = Indice
        Indice += 1
        Me.ButtonIndietro.TabIndex = Indice
        Indice += 1
        Me.ButtonAvanti.TabIndex = Indice
        Indice += 1
        Me.ButtonOK.TabIndex = Indice
        Indice += 1
        Me.ButtonAnnulla.TabIndex = Indice
        Indice += 1
        Me.ButtonApplica.TabIndex = Indice
    End Sub

    ''' <summary>
    ''' Being Public, it can also be called from outside the form. It sets the title and the OK,
    ''' Annulla and Applica captions from My.Resources and leaves the other buttons' captions as
    ''' designed, so anyone wanting the hardware title must set it after this runs, as Load does.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'Imposta le caratteristiche del form
        Me.Text = My.Resources.Proprietà_oggetto

        'Imposta le caratteristiche dei pulsanti
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
        Me.ButtonApplica.Text = My.Resources.Applica
    End Sub

    ''' <summary>
    ''' Save-and-close path. The order is: copy control values to fields, parse the UUID, run the
    ''' four duplicate checks on one connection, call the save if Operazione is still True, then on
    ''' success clear the dirty flag, refresh the list row and close. A duplicate the user declines
    ''' stops the save with the dialog left open, and an invalid UUID stops everything before the
    ''' database is touched.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        'Salva i dati e chiude la finestra
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim TabellaSQL As SqlClient.SqlDataReader
        Dim ErroreConnessioneSQL As Boolean
        Dim ErroreComandoSQL As Boolean
        Dim DescrizioneErroreSQL As String
        Dim Operazione As Boolean = False
        Dim StringaSQL As String
        Dim SP As StoredProcedures.SP
        Dim Risposta As MsgBoxResult
        ' Empty CustomValues element; this handler adds nothing to it before passing it as the
        ' last argument of the save call.
        Dim ValoriOggetto As New XElement("CustomValues")
        Dim UUIDNonValido As Boolean = False

        'Carica i dati dell'oggetto Hardware
        SP = New StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        ' Operazione starts True, so the save is attempted unless a check explicitly sets it
        ' False. When the connection fails, every check is skipped and the save still goes ahead
        ' with this value.
        Operazione = True

        'Copia dei valori in variabili private, per velocizzare il codice
        'di questo form
        DescrizioneHardware = OggettoModificaHardware300.DescrizioneHardware
        NomeNetBIOS = OggettoModificaHardware300.NomeNetBIOS
        AttivaAggiornamentoAutomatico = OggettoModificaHardware300.AttivaAggiornamentoAutomatico
        DominioWorkgroup = OggettoModificaHardware300.DominioWorkGroup
        NomeSistemaOperativo = OggettoModificaHardware300.NomeSistemaOperativo
        VersioneSistemaOperativo = OggettoModificaHardware300.VersioneSistemaOperativo
        ServicePackSistemaOperativo = OggettoModificaHardware300.ServicePackSistemaOperativo
        LinguaSistemaOperativo = OggettoModificaHardware300.LinguaSistemaOperativo
        VersioneBIOS = OggettoModificaHardware300.VersioneBIOS
        DataBIOS = OggettoModificaHardware300.DataBIOS
        PasswordBIOS = OggettoModificaHardware300.PasswordBIOS
        IndirizzoMAC = OggettoModificaHardware300.IndirizzoMAC
        IndirizzoIPv4 = OggettoModificaHardware300.IndirizzoIPv4
        IndirizzoIPv6 = OggettoModificaHardware300.IndirizzoIPv6
        RAM = OggettoModificaHardware300.RAM
        NumeroCPU = OggettoModificaHardware300.NumeroCPU
        TipoCPU = OggettoModificaHardware300.TipoCPU
        VelocitàCPU = OggettoModificaHardware300.VelocitàCPU
        NumeroBolla = OggettoModificaHardware300.NumeroBolla
        DataBolla = OggettoModificaHardware300.DataBolla
        Matricola = OggettoModificaHardware300.Matricola
        SerialNumber = OggettoModificaHardware300.SerialNumber
        DurataGaranziaMesi = OggettoModificaHardware300.DurataGaranziaMesi
        DataDecorrenzaGaranzia = OggettoModificaHardware300.DataDecorrenzaGaranzia
        AttivaAssistenzaHardware = OggettoModificaHardware300.AttivaAssistenzaHardware
        SIDFornitore = OggettoModificaHardware300.SIDFornitore
        SIDGruppoSupporto = OggettoModificaHardware300.SIDGruppoSupporto
        SIDTipoHardware = OggettoModificaHardware300.SIDTipoHardware
        SIDProduttoreHardware = OggettoModificaHardware300.SIDProduttoreHardware
        SIDModelloHardware = OggettoModificaHardware300.SIDModelloHardware
        SIDCentroCosto = OggettoModificaHardware300.SIDCentroCosto
        SIDCentroSubCosto = OggettoModificaHardware300.SIDCentroSubCosto
        SIDCentroSubSubCosto = OggettoModificaHardware300.SIDCentroSubSubCosto
        SIDContratto = OggettoModificaHardware300.SIDContratto
        SIDPriorità = OggettoModificaHardware300.SIDPriorità
        SIDCopertura = OggettoModificaHardware300.SIDCopertura
        Note = OggettoModificaHardware300.Note
        ' A blank UUID is allowed and means none. Non-blank text goes through the Guid
        ' constructor, which accepts forms such as 32 hex digits with or without hyphens or
        ' braces; text like ABC raises a FormatException, whose message is shown, and
        ' UUIDNonValido then skips all database work and leaves the dialog open.
        If Trim(OggettoModificaHardware300.UUIDStringa) <> "" Then
            Try
                UUID = New Guid(OggettoModificaHardware300.UUIDStringa)
            Catch Errore As Exception
                MsgBox(Errore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                'Qui non devo andare avanti
                UUIDNonValido = True
            End Try
        Else
            ' GUID_NULLO stands for no UUID; the UUID check below is skipped for it and it is what
            ' the save call receives.
            UUID = ModuloInizio.GUID_NULLO
        End If
        '--------------------------------------------------------

        If UUIDNonValido = False Then
            '--------------------------------------------------------
            'Apre la connessione al db
            '--------------------------------------------------------
            ConnessioneSQL = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
            ' The connection opened here stays open across all four checks and is closed once
            ' after them.
            Try
                ConnessioneSQL.Open()
            Catch Errore As Exception
                ErroreConnessioneSQL = True
                DescrizioneErroreSQL = Errore.Message
            End Try

            '--------------------------------------------------------
            'Se il serial number è assegnato ad un altro oggetto (che non sia
            'questo) avverte l'utente chiedendo se è proprio sicuro di inserirlo
            '--------------------------------------------------------
            If Not (ErroreConnessioneSQL = True) Then
                'Verifica per matricola
                '------------------------------------------------
                If Trim(Matricola) <> "" Then
                    ' Counts other hardware rows in the same organization with this matricola;
                    ' SIDHardware is excluded so the record never collides with itself. Example:
                    ' if two other records in the organization carry the same value the count is 2
                    ' and the user is asked; the same value in another organization is not
                    ' counted.
                    StringaSQL = "Select count(*) as RecordCount"
                    StringaSQL += " from Hardware"
                    StringaSQL += " where Matricola = @Matricola"
                    StringaSQL += "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaSQL += "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    '------------------------------------------------
                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                    ' The matricola goes in as a parameter, while the GUIDs are written into the
                    ' text; AddWithValue derives the SQL type from the .NET String value.
                    ComandoSQL.Parameters.AddWithValue("@Matricola", Matricola)
                    Try
                        TabellaSQL = ComandoSQL.ExecuteReader()
                    Catch Errore As Exception
                        ' Once ErroreComandoSQL is set it is not cleared in this handler, so a
                        ' failed query skips the prompt here and in every later check, leaving
                        ' Operazione unchanged.
                        ErroreComandoSQL = True
                        DescrizioneErroreSQL = Errore.Message
                    End Try
                    '------------------------------------------------
                    If Not (ErroreComandoSQL = True) Then
                        With TabellaSQL
                            ' count(*) returns exactly one row even when nothing matches, so
                            ' HasRows holds after a successful query and GetInt32 reads that
                            ' count. A positive count asks the user; Yes keeps Operazione True, No
                            ' sets it False, and zero keeps it True.
                            If .HasRows Then
                                .Read()
                                If .GetInt32(0) > 0 Then
                                    'Avverte l'utente
                                    Risposta = MsgBox(My.Resources.Il_numero_matricola_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_matricola_dal_menù_principale_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                                    'Porta in primo piano la Console
                                    Application.DoEvents()
                                    If Risposta = MsgBoxResult.Yes Then
                                        Operazione = True
                                    Else
                                        Operazione = False
                                    End If
                                Else
                                    'Può procedere con il salvataggio
                                    Operazione = True
                                End If
                            End If
                            ' Closing the reader before the next check matters because each check
                            ' runs a new reader on the same connection, and a connection can hold
                            ' only one open reader unless multiple active result sets are enabled.
                            .Close()
                        End With
                    End If
                End If
                '------------------------------------------------

                'Verifica per serial number
                '------------------------------------------------
                If Operazione = True Then
                    ' Each later check is guarded by Operazione, so once the user answers No to
                    ' any prompt the remaining checks are skipped and no further query runs. The
                    ' order is matricola, serial number, UUID, NetBIOS name.
                    If Trim(SerialNumber) <> "" Then
                        StringaSQL = "Select count(*) as RecordCount"
                        StringaSQL += " from Hardware"
                        StringaSQL += " where SerialNumber = @SerialNumber"
                        StringaSQL += "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaSQL += "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                        '------------------------------------------------
                        ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                        ComandoSQL.Parameters.AddWithValue("@SerialNumber", SerialNumber)
                        Try
                            TabellaSQL = ComandoSQL.ExecuteReader()
                        Catch Errore As Exception
                            ErroreComandoSQL = True
                            DescrizioneErroreSQL = Errore.Message
                        End Try
                        '------------------------------------------------
                        If Not (ErroreComandoSQL = True) Then
                            With TabellaSQL
                                If .HasRows Then
                                    .Read()
                                    If .GetInt32(0) > 0 Then
                                        'Avverte l'utente
                                        Risposta = MsgBox(My.Resources.Il_serial_number_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_serial_number_dal_menù_principale_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                                        'Porta in primo piano la Console
                                        Application.DoEvents()
                                        If Risposta = MsgBoxResult.Yes Then
                                            Operazione = True
                                        Else
                                            Operazione = False
                                        End If
                                    Else
                                        'Può procedere con il salvataggio
                                        Operazione = True
                                    End If
                                End If
                                .Close()
                            End With
                        End If
                    End If
                End If
                '------------------------------------------------

                'Verifica per UUID
                '------------------------------------------------
                If Operazione = True Then
                    ' Runs only when a UUID was entered; a blank UUID was turned into GUID_NULLO
                    ' above and is not compared.
                    If UUID <> ModuloInizio.GUID_NULLO Then
                        StringaSQL = "Select count(*) as RecordCount"
                        StringaSQL += " from Hardware"
                        ' Unlike the text fields, the UUID is placed in the SQL text in its
                        ' ToString form; it comes from a parsed Guid, so only hex digits and
                        ' hyphens reach the query.
                        StringaSQL += " where UUID = '" & UUID.ToString & "'"
                        StringaSQL += "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaSQL += "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                        '------------------------------------------------
                        ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                        Try
                            TabellaSQL = ComandoSQL.ExecuteReader()
                        Catch Errore As Exception
                            ErroreComandoSQL = True
                            DescrizioneErroreSQL = Errore.Message
                        End Try
                        '------------------------------------------------
                        If Not (ErroreComandoSQL = True) Then
                            With TabellaSQL
                                If .HasRows Then
                                    .Read()
                                    If .GetInt32(0) > 0 Then
                                        'Avverte l'utente
                                        Risposta = MsgBox(My.Resources.Il_valore_UUID_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_UUID_dal_menù_principale_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                                        'Porta in primo piano la Console
                                        Application.DoEvents()
                                        If Risposta = MsgBoxResult.Yes Then
                                            Operazione = True
                                        Else
                                            Operazione = False
                                        End If
                                    Else
                                        'Può procedere con il salvataggio
                                        Operazione = True
                                    End If
                                End If
                                .Close()
                            End With
                        End If
                    End If
                End If
                '------------------------------------------------

                '------------------------------------------------
                'Verifica per nome NetBIOS
                '------------------------------------------------
                If Operazione = True Then
                    ' The NetBIOS comparison follows the column's collation, so whether names
                    ' differing only in letter case count as duplicates depends on the database
                    ' settings.
                    If Trim(NomeNetBIOS) <> "" Then
                        StringaSQL = "Select count(*) as RecordCount"
                        StringaSQL += " from Hardware"
                        StringaSQL += " where NomeNetBIOS = @NomeNetBIOS"
                        StringaSQL += "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaSQL += "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                        '------------------------------------------------
                        ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                        ComandoSQL.Parameters.AddWithValue("@NomeNetBIOS", NomeNetBIOS)
                        Try
                            TabellaSQL = ComandoSQL.ExecuteReader()
                        Catch Errore As Exception
                            ErroreComandoSQL = True
                            DescrizioneErroreSQL = Errore.Message
                        End Try
                        '------------------------------------------------
                        If Not (ErroreComandoSQL = True) Then
                            With TabellaSQL
                                If .HasRows Then
                                    .Read()
                                    If .GetInt32(0) > 0 Then
                                        'Avverte l'utente
                                        Risposta = MsgBox(My.Resources.Il_Nome_NetBIOS_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_Nome_NetBIOS_dal_menù_principale_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                                        'Porta in primo piano la Console
                                        Application.DoEvents()
                                        If Risposta = MsgBoxResult.Yes Then
                                            Operazione = True
                                        Else
                                            Operazione = False
                                        End If
                                    Else
                                        'Può procedere con il salvataggio
                                        Operazione = True
                                    End If
                                End If
                                .Close()
                            End With
                        End If
                    End If
                End If
                '--------------------------------------------------------

                'Chiude la connessione
                '--------------------------------------------------------
                ConnessioneSQL.Close()
                '--------------------------------------------------------
            End If
            '--------------------------------------------------------


            '--------------------------------------------------------
            'Modifica l'oggetto ed eventualmente inserisce una voce 
            'nella tabella delle modifiche effettuate
            '--------------------------------------------------------
            If Operazione = True Then
                'Modifica l'oggetto
                SP.SPHardwareCreaOModifica_ASYNC(NomeServer, NomeDataBase, False, _
                                    SIDOrganizzazione, _
                                    SIDArea, _
                                    SIDSito, _
                                    SIDBuilding, _
                                    SIDPiano, _
                                    SIDRoom, _
                                    SIDPostazione, _
                                    SIDHardware,
                                    SIDTipoHardware,
                                    SIDProduttoreHardware,
                                    SIDModelloHardware,
                                    False,
                                    False,
                                    ModuloInizio.GUID_NULLO,
                                    SIDCentroCosto,
                                    SIDCentroSubCosto,
                                    SIDCentroSubSubCosto,
                                    ModuloInizio.GUID_NULLO,
                                    SIDContratto,
                                    SIDPriorità,
                                    SIDCopertura,
                                    ModuloInizio.GUID_NULLO,
                                    ModuloInizio.GUID_NULLO,
                                    SIDGruppoSupporto,
                                    SIDFornitore,
                                    NumeroBolla,
                                    CDate(DataBolla),
                                    DataDecorrenzaGaranzia,
                                    DurataGaranziaMesi,
                                    DescrizioneHardware,
                                    AttivaAssistenzaHardware,
                                    AttivaAggiornamentoAutomatico,
                                    NomeNetBIOS,
                                    DominioWorkgroup,
                                    NomeSistemaOperativo,
                                    VersioneSistemaOperativo,
                                    ServicePackSistemaOperativo,
                                    LinguaSistemaOperativo,
                                    RAM,
                                    TipoCPU,
                                    NumeroCPU,
                                    0,
                                    0,
                                    VelocitàCPU,
                                    IndirizzoMAC,
                                    IndirizzoIPv4,
                                    IndirizzoIPv6,
                                    SerialNumber,
                                    "",
                                    VersioneBIOS,
                                    DataBIOS,
                                    PasswordBIOS,
                                    Matricola,
                                    Note,
                                    UUID,
                                    ModuloInizio.GUID_NULLO,
                                    "",
                                    ModuloInizio.GUID_NULLO,
                                    "",
                                    ModuloInizio.GUID_NULLO,
                                    "",
                                    "",
                                    "",
                                    "",
                                    "",
                                    "",
                                    ModuloInizio.DATA_DUMMY,
                                    ValoriOggetto
                                    )
                ' After the save call returns, success is judged only by SP.ErroreProcedura; on
                ' failure SP.DescrizioneErrore is shown and the dialog stays open with the dirty
                ' flag unchanged, so the user can retry.
                If Not (SP.ErroreProcedura = True) Then
                    ValoriModificati = False
                    OggettoModificato = True
                    ' The list window refreshes the row at the index of the grid's first selected
                    ' row, which the navigation handlers keep pointing at the record shown; the
                    ' test for Nothing covers the overload that has no list window.
                    If Not FinestraElencoHardware300 Is Nothing Then
                        FinestraElencoHardware300.AggiornaRigaTabellaHardware(GrigliaHardware.SelectedRows.Item(0).Index)
                    End If
                    ' ValoriModificati was cleared just above so that the Closing handler, which
                    ' this call triggers, does not ask about losing changes.
                    Me.Close()
                Else
                    MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
            '--------------------------------------------------------
        End If

    End Sub

    ''' <summary>
    ''' Same checks and save as ButtonOK, but the dialog stays open: on success the dirty flag is
    ''' cleared, ButtonApplica is disabled until the control raises ValoriModificati again,
    ''' OggettoModificato becomes True and the list row is refreshed. Unlike ButtonOK it works on
    ''' the class-level connection, command, reader and error-flag fields.
    ''' </summary>
    Private Sub ButtonApplica_Click(sender As Object, e As EventArgs) Handles ButtonApplica.Click
        'Salva i dati
        Dim Risposta As MsgBoxResult
        Dim Operazione As Boolean = False
        ' Declared here so that each Catch Errore below, written without As, reuses this local
        ' instead of declaring a new variable; every catch therefore assigns the exception to it.
        Dim Errore As Exception
        Dim SP As StoredProcedures.SP
        Dim UUIDNonValido As Boolean = False
        Dim ValoriOggetto As New XElement("CustomValues")

        'Carica i dati dell'oggetto Hardware
        SP = New StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        Operazione = True

        'Copia dei valori in variabili private, per velocizzare il codice
        'di questo form
        DescrizioneHardware = OggettoModificaHardware300.DescrizioneHardware
        NomeNetBIOS = OggettoModificaHardware300.NomeNetBIOS
        AttivaAggiornamentoAutomatico = OggettoModificaHardware300.AttivaAggiornamentoAutomatico
        DominioWorkgroup = OggettoModificaHardware300.DominioWorkGroup
        NomeSistemaOperativo = OggettoModificaHardware300.NomeSistemaOperativo
        VersioneSistemaOperativo = OggettoModificaHardware300.VersioneSistemaOperativo
        ServicePackSistemaOperativo = OggettoModificaHardware300.ServicePackSistemaOperativo
        LinguaSistemaOperativo = OggettoModificaHardware300.LinguaSistemaOperativo
        VersioneBIOS = OggettoModificaHardware300.VersioneBIOS
        DataBIOS = OggettoModificaHardware300.DataBIOS
        PasswordBIOS = OggettoModificaHardware300.PasswordBIOS
        IndirizzoMAC = OggettoModificaHardware300.IndirizzoMAC
        IndirizzoIPv4 = OggettoModificaHardware300.IndirizzoIPv4
        IndirizzoIPv6 = OggettoModificaHardware300.IndirizzoIPv6
        RAM = OggettoModificaHardware300.RAM
        NumeroCPU = OggettoModificaHardware300.NumeroCPU
        TipoCPU = OggettoModificaHardware300.TipoCPU
        VelocitàCPU = OggettoModificaHardware300.VelocitàCPU
        NumeroBolla = OggettoModificaHardware300.NumeroBolla
        DataBolla = OggettoModificaHardware300.DataBolla
        Matricola = OggettoModificaHardware300.Matricola
        SerialNumber = OggettoModificaHardware300.SerialNumber
        DurataGaranziaMesi = OggettoModificaHardware300.DurataGaranziaMesi
        DataDecorrenzaGaranzia = OggettoModificaHardware300.DataDecorrenzaGaranzia
        AttivaAssistenzaHardware = OggettoModificaHardware300.AttivaAssistenzaHardware
        SIDFornitore = OggettoModificaHardware300.SIDFornitore
        SIDGruppoSupporto = OggettoModificaHardware300.SIDGruppoSupporto
        SIDTipoHardware = OggettoModificaHardware300.SIDTipoHardware
        SIDProduttoreHardware = OggettoModificaHardware300.SIDProduttoreHardware
        SIDModelloHardware = OggettoModificaHardware300.SIDModelloHardware
        SIDCentroCosto = OggettoModificaHardware300.SIDCentroCosto
        SIDCentroSubCosto = OggettoModificaHardware300.SIDCentroSubCosto
        SIDCentroSubSubCosto = OggettoModificaHardware300.SIDCentroSubSubCosto
        SIDContratto = OggettoModificaHardware300.SIDContratto
        SIDPriorità = OggettoModificaHardware300.SIDPriorità
        SIDCopertura = OggettoModificaHardware300.SIDCopertura
        Note = OggettoModificaHardware300.Note
        If Trim(OggettoModificaHardware300.UUIDStringa) <> "" Then
            Try
                UUID = New Guid(OggettoModificaHardware300.UUIDStringa)
            Catch Errore
                MsgBox(Errore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                'Qui non devo andare avanti
                UUIDNonValido = True
            End Try
        Else
            UUID = ModuloInizio.GUID_NULLO
        End If
        '--------------------------------------------------------
        If UUIDNonValido = False Then
            '--------------------------------------------------------
            'Apre la connessione al db
            '--------------------------------------------------------
            ConnessioneSQL = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
            ' Uses the class-level connection and error fields rather than locals, so the values
            ' left by this run are still there when a navigation handler runs, which is why those
            ' handlers reset the flags themselves.
            Try
                ConnessioneSQL.Open()
            Catch Errore
                ErroreConnessioneSQL = True
                DescrizioneErroreSQL = Errore.Message
            End Try
            '--------------------------------------------------------

            '--------------------------------------------------------
            'Se il serial number è assegnato ad un altro oggetto (che non sia
            'questo) avverte l'utente chiedendo se è proprio sicuro di inserirlo
            '--------------------------------------------------------
            If Not (ErroreConnessioneSQL = True) Then
                'Verifica per matricola
                '------------------------------------------------
                If Trim(Matricola) <> "" Then
                    ' Same four checks as in ButtonOK, in the same order, with the same exclusion
                    ' of the current record and the same limit to its organization.
                    StringaSQL = "Select count(*) as RecordCount"
                    StringaSQL += " from Hardware"
                    StringaSQL += " where Matricola = @Matricola"
                    StringaSQL += "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    StringaSQL += "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                    '------------------------------------------------
                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                    ComandoSQL.Parameters.AddWithValue("@Matricola", Matricola)
                    Try
                        TabellaSQL = ComandoSQL.ExecuteReader()
                    Catch Errore
                        ErroreComandoSQL = True
                        DescrizioneErroreSQL = Errore.Message
                    End Try
                    '------------------------------------------------
                    If Not (ErroreComandoSQL = True) Then
                        With TabellaSQL
                            If .HasRows Then
                                .Read()
                                If .GetInt32(0) > 0 Then
                                    'Avverte l'utente
                                    Risposta = MsgBox(My.Resources.Il_numero_matricola_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_matricola_dal_menù_principale_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                                    If Risposta = MsgBoxResult.Yes Then
                                        Operazione = True
                                    Else
                                        Operazione = False
                                    End If
                                Else
                                    'Può procedere con il salvataggio
                                    Operazione = True
                                End If
                            End If
                            .Close()
                        End With
                    End If
                End If
                '------------------------------------------------

                'Verifica per serial number
                '------------------------------------------------
                If Operazione = True Then
                    If Trim(SerialNumber) <> "" Then
                        StringaSQL = "Select count(*) as RecordCount"
                        StringaSQL += " from Hardware"
                        StringaSQL += " where SerialNumber = @SerialNumber"
                        StringaSQL += "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaSQL += "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                        '------------------------------------------------
                        ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                        ComandoSQL.Parameters.AddWithValue("@SerialNumber", SerialNumber)
                        Try
                            TabellaSQL = ComandoSQL.ExecuteReader()
                        Catch Errore
                            ErroreComandoSQL = True
                            DescrizioneErroreSQL = Errore.Message
                        End Try
                        '------------------------------------------------
                        If Not (ErroreComandoSQL = True) Then
                            With TabellaSQL
                                If .HasRows Then
                                    .Read()
                                    If .GetInt32(0) > 0 Then
                                        'Avverte l'utente
                                        Risposta = MsgBox(My.Resources.Il_serial_number_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_serial_number_dal_menù_principale_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                                        If Risposta = MsgBoxResult.Yes Then
                                            Operazione = True
                                        Else
                                            Operazione = False
                                        End If
                                    Else
                                        'Può procedere con il salvataggio
                                        Operazione = True
                                    End If
                                End If
                                .Close()
                            End With
                        End If
                    End If
                End If
                '------------------------------------------------

                'Verifica per UUID
                '------------------------------------------------
                If Operazione = True Then
                    If UUID <> ModuloInizio.GUID_NULLO Then
                        StringaSQL = "Select count(*) as RecordCount"
                        StringaSQL += " from Hardware"
                        StringaSQL += " where UUID = '" & UUID.ToString & "'"
                        StringaSQL += "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaSQL += "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                        '------------------------------------------------
                        ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                        Try
                            TabellaSQL = ComandoSQL.ExecuteReader()
                        Catch Errore
                            ErroreComandoSQL = True
                            DescrizioneErroreSQL = Errore.Message
                        End Try
                        '------------------------------------------------
                        If Not (ErroreComandoSQL = True) Then
                            With TabellaSQL
                                If .HasRows Then
                                    .Read()
                                    If .GetInt32(0) > 0 Then
                                        'Avverte l'utente
                                        Risposta = MsgBox(My.Resources.Il_valore_UUID_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_UUID_dal_menù_principale_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                                        'Porta in primo piano la Console
                                        Application.DoEvents()
                                        If Risposta = MsgBoxResult.Yes Then
                                            Operazione = True
                                        Else
                                            Operazione = False
                                        End If
                                    Else
                                        'Può procedere con il salvataggio
                                        Operazione = True
                                    End If
                                End If
                                .Close()
                            End With
                        End If
                    End If
                End If
                '------------------------------------------------

                '------------------------------------------------
                'Verifica per nome NetBIOS
                '------------------------------------------------
                If Operazione = True Then
                    If Trim(NomeNetBIOS) <> "" Then
                        StringaSQL = "Select count(*) as RecordCount"
                        StringaSQL += " from Hardware"
                        StringaSQL += " where NomeNetBIOS = @NomeNetBIOS"
                        StringaSQL += "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                        StringaSQL += "   and SIDHardware <> '" & SIDHardware.ToString & "'"
                        '------------------------------------------------
                        ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                        ComandoSQL.Parameters.AddWithValue("@NomeNetBIOS", NomeNetBIOS)
                        Try
                            TabellaSQL = ComandoSQL.ExecuteReader()
                        Catch Errore
                            ErroreComandoSQL = True
                            DescrizioneErroreSQL = Errore.Message
                        End Try
                        '------------------------------------------------
                        If Not (ErroreComandoSQL = True) Then
                            With TabellaSQL
                                If .HasRows Then
                                    .Read()
                                    If .GetInt32(0) > 0 Then
                                        'Avverte l'utente
                                        Risposta = MsgBox(My.Resources.Il_Nome_NetBIOS_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_Nome_NetBIOS_dal_menù_principale_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                                        'Porta in primo piano la Console
                                        Application.DoEvents()
                                        If Risposta = MsgBoxResult.Yes Then
                                            Operazione = True
                                        Else
                                            Operazione = False
                                        End If
                                    Else
                                        'Può procedere con il salvataggio
                                        Operazione = True
                                    End If
                                End If
                                .Close()
                            End With
                        End If
                    End If
                End If
                '--------------------------------------------------------

                'Chiude la connessione
                '--------------------------------------------------------
                ConnessioneSQL.Close()
                '--------------------------------------------------------
            End If
            '--------------------------------------------------------

            '--------------------------------------------------------
            'Modifica l'oggetto ed eventualmente inserisce una voce 
            'nella tabella delle modifiche effettuate
            '--------------------------------------------------------
            If Operazione = True Then
                'Modifica l'oggetto Hardware
                SP.SPHardwareCreaOModifica_ASYNC(NomeServer, NomeDataBase, False, _
                                    SIDOrganizzazione, _
                                    SIDArea, _
                                    SIDSito, _
                                    SIDBuilding, _
                                    SIDPiano, _
                                    SIDRoom, _
                                    SIDPostazione, _
                                    SIDHardware,
                                    SIDTipoHardware,
                                    SIDProduttoreHardware,
                                    SIDModelloHardware,
                                    False,
                                    False,
                                    ModuloInizio.GUID_NULLO,
                                    SIDCentroCosto,
                                    SIDCentroSubCosto,
                                    SIDCentroSubSubCosto,
                                    ModuloInizio.GUID_NULLO,
                                    SIDContratto,
                                    SIDPriorità,
                                    SIDCopertura,
                                    ModuloInizio.GUID_NULLO,
                                    ModuloInizio.GUID_NULLO,
                                    SIDGruppoSupporto,
                                    SIDFornitore,
                                    NumeroBolla,
                                    CDate(DataBolla),
                                    DataDecorrenzaGaranzia,
                                    DurataGaranziaMesi,
                                    DescrizioneHardware,
                                    AttivaAssistenzaHardware,
                                    AttivaAggiornamentoAutomatico,
                                    NomeNetBIOS,
                                    DominioWorkgroup,
                                    NomeSistemaOperativo,
                                    VersioneSistemaOperativo,
                                    ServicePackSistemaOperativo,
                                    LinguaSistemaOperativo,
                                    RAM,
                                    TipoCPU,
                                    NumeroCPU,
                                    0,
                                    0,
                                    VelocitàCPU,
                                    IndirizzoMAC,
                                    IndirizzoIPv4,
                                    IndirizzoIPv6,
                                    SerialNumber,
                                    "",
                                    VersioneBIOS,
                                    DataBIOS,
                                    PasswordBIOS,
                                    Matricola,
                                    Note,
                                    UUID,
                                    ModuloInizio.GUID_NULLO,
                                    "",
                                    ModuloInizio.GUID_NULLO,
                                    "",
                                    ModuloInizio.GUID_NULLO,
                                    "",
                                    "",
                                    "",
                                    "",
                                    "",
                                    "",
                                    ModuloInizio.DATA_DUMMY,
                                    ValoriOggetto
                                    )

                ' Success is judged only by SP.ErroreProcedura; on failure the message from
                ' SP.DescrizioneErrore is shown and ButtonApplica stays enabled, so the user can
                ' try again.
                If Not (SP.ErroreProcedura = True) Then
                    ValoriModificati = False
                    'L'oggetto è già parte della griglia delle schede hardware
                    'così come presente nella finestra "Elenco hardware", si fa in modo che
                    'tale griglia sia aggiornata dopo che la scheda hardware è stata aggiornata
                    ButtonApplica.Enabled = False
                    ' Setting OggettoModificato here makes ShowDialogConDati return True even if
                    ' the user later closes the dialog without OK; the list row refresh below uses
                    ' the same selected index as in ButtonOK.
                    OggettoModificato = True
                    If Not FinestraElencoHardware300 Is Nothing Then
                        FinestraElencoHardware300.AggiornaRigaTabellaHardware(GrigliaHardware.SelectedRows.Item(0).Index)
                    End If
                Else
                    MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
            '--------------------------------------------------------
        End If

    End Sub

    ''' <summary>
    ''' Handles the Closing event, which also fires for the Me.Close in ButtonOK. Only while
    ''' ValoriModificati is True does the user get a Yes/No prompt; No sets Cancel and keeps the
    ''' form open with its edits, Yes lets it close and the edits are dropped without saving.
    ''' </summary>
    Private Sub FormSchedaHardware_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        'Chiede all'utente se procedere
        'e si disconnette dall'oggetto

        If ValoriModificati = True Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                ' e.Cancel is set explicitly both ways; setting it False on Yes also clears a
                ' cancel that another handler of the same event may have set earlier.
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If


    End Sub

    ''' <summary>
    ''' Raised by the hardware control whenever the user changes a value. Besides marking the form
    ''' dirty and enabling ButtonApplica, it rebuilds the title, so an edit that changes the text
    ''' returned by StringaHardwareEstesa shows up at once.
    ''' </summary>
    Private Sub OggettoModificaHardware30_ValoriModificati() Handles OggettoModificaHardware300.ValoriModificati
        'Imposta una variabile interna per indicare che
        'sono stati modificati i valori dell'oggetto
        ValoriModificati = True

        'Abilita il pulsante "Applica"
        ButtonApplica.Enabled = True

        'Modifica il testo sulla barra del titolo per riflettere i valori modificati
        Me.Text = OggettoModificaHardware300.StringaHardwareEstesa

    End Sub

    ''' <summary>
    ''' Moves to the previous grid row and loads that hardware into the same dialog. Steps: confirm
    ''' discarding edits, move the selection, take the new SIDs from the row Tag, look up the
    ''' location chain, then either load the control or undo the selection and SID changes.
    ''' </summary>
    Private Sub ButtonIndietro_Click(sender As Object, e As EventArgs) Handles ButtonIndietro.Click
        'Seleziona l'oggetto Hardware precedente, se c'è
        Dim NuovoIndice As Integer
        Dim Continua As Boolean
        Dim HardwareCaricato As Boolean = False
        Dim SP As StoredProcedures.SP

        'Carica i dati sul form
        SP = New StoredProcedures.SP(ConnectionTimeOut)

        'Recupera l'indice dell'oggetto selezionato
        NuovoIndice = GrigliaHardware.SelectedRows.Item(0).Index
        ' Row 0 has no predecessor, so nothing happens there; with the second row selected, index
        ' 1, the handler moves to row 0. Only the first selected row is used.
        If NuovoIndice > 0 Then
            'Chiede all'utente se procedere,
            'e si disconnette dall'oggetto
            If ValoriModificati = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Continua = True
                    ' Agreeing to discard clears the dirty flag and disables ButtonApplica before
                    ' the next record is looked up.
                    ValoriModificati = False
                    ButtonApplica.Enabled = False
                Else
                    Continua = False
                End If
            Else
                Continua = True
            End If

            If Continua = True Then
                'Seleziona l'oggetto precedente
                GrigliaHardware.Rows(NuovoIndice - 1).Selected = True
                ' The new row is selected before the old one is cleared, so the grid keeps a
                ' selected row between the two assignments.
                GrigliaHardware.Rows(NuovoIndice).Selected = False
                '--------------------------------------------------------
                'Aggiorna il form
                '--------------------------------------------------------
                'Riassegna il SID dell'Hardware
                Dim PuntatoreOggettoHW As PuntatoreOggettoHardware
                ' The current SIDs are saved so they can be restored if the new row cannot be
                ' loaded; the location GUIDs need no copy because they are overwritten only when
                ' the lookup finds a row.
                Dim SIDHardwareCorrente As Guid = SIDHardware
                Dim SIDOrganizzazioneCorrente As Guid = SIDOrganizzazione
                ' Every grid row must carry a PuntatoreOggettoHardware in its Tag; CType raises an
                ' InvalidCastException for any other object. Only its SIDHardware and
                ' SIDOrganizzazione are taken, and the rest comes from the database.
                PuntatoreOggettoHW = CType(GrigliaHardware.Rows(NuovoIndice - 1).Tag, PuntatoreOggettoHardware)
                SIDHardware = PuntatoreOggettoHW.SIDHardware
                SIDOrganizzazione = PuntatoreOggettoHW.SIDOrganizzazione
                '--------------------------------------------------------
                'Apre la connessione al db
                '--------------------------------------------------------
                ConnessioneSQL = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
                ' The class-level flags are cleared here because they still hold the outcome of
                ' the previous lookup or Applica save; without this, one earlier failure would
                ' block every later navigation.
                ErroreConnessioneSQL = False
                ErroreComandoSQL = False
                Try
                    ConnessioneSQL.Open()
                Catch Errore As Exception
                    ErroreConnessioneSQL = True
                    DescrizioneErroreSQL = Errore.Message
                End Try
                '--------------------------------------------------------

                '--------------------------------------------------------
                'Recupera i SID dell'oggetto
                '--------------------------------------------------------
                If Not (ErroreConnessioneSQL = True) Then
                    ' Same location lookup as ShowDialogConDati, now for the SIDHardware taken
                    ' from the row Tag.
                    StringaSQL = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito,"
                    StringaSQL += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                    StringaSQL += " Postazioni.SIDPostazione"
                    StringaSQL += " from Hardware"
                    StringaSQL += " inner join Postazioni"
                    StringaSQL += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaSQL += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    StringaSQL += " where Hardware.SIDHardware = '" & SIDHardware.ToString & "'"
                    '------------------------------------------------
                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                    Try
                        TabellaSQL = ComandoSQL.ExecuteReader
                    Catch Errore As Exception
                        ErroreComandoSQL = True
                        DescrizioneErroreSQL = Errore.Message
                    End Try
                    '------------------------------------------------

                    '------------------------------------------------
                    If Not (ErroreComandoSQL = True) Then
                        With TabellaSQL

                            ' A found row overwrites SIDOrganizzazione with the value from
                            ' Postazioni, so after a successful move all eight SIDs passed to
                            ' CaricaDati come from the database.
                            If .HasRows Then
                                .Read()
                                SIDOrganizzazione = .GetGuid(0)
                                SIDArea = .GetGuid(1)
                                SIDSito = .GetGuid(2)
                                SIDBuilding = .GetGuid(3)
                                SIDPiano = .GetGuid(4)
                                SIDRoom = .GetGuid(5)
                                SIDPostazione = .GetGuid(6)
                                HardwareCaricato = True
                            Else
                                HardwareCaricato = False
                            End If
                            .Close()
                        End With
                    End If
                    '------------------------------------------------

                    'Chiude la connessione
                    '--------------------------------------------------------
                    ConnessioneSQL.Close()
                    '--------------------------------------------------------
                End If
                '--------------------------------------------------------
                If HardwareCaricato = True Then
                    'Carica l'ogegtto Hardware
                    OggettoModificaHardware300.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
                    Me.Text = OggettoModificaHardware300.StringaHardwareEstesa
                    ' RefreshHardware is called on this path, where the dialog is already visible,
                    ' while the ShowDialogConDati path loads the control before the form is shown.
                    OggettoModificaHardware300.RefreshHardware()
                Else
                    ' Rollback: the selection goes back to the row still shown and SIDHardware and
                    ' SIDOrganizzazione are restored, so the grid, the fields and the control keep
                    ' describing the same record. This branch also covers a connection or query
                    ' failure.
                    GrigliaHardware.Rows(NuovoIndice).Selected = True
                    GrigliaHardware.Rows(NuovoIndice - 1).Selected = False
                    SIDHardware = SIDHardwareCorrente
                    SIDOrganizzazione = SIDOrganizzazioneCorrente
                    MsgBox(My.Resources.L_oggetto_richiesto_non_è_stato_trovato_È_possibile_che_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
                '--------------------------------------------------------
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirror of ButtonIndietro toward the next row, with the same confirm, select, look up, then
    ''' load or roll back sequence.
    ''' </summary>
    Private Sub ButtonAvanti_Click(sender As Object, e As EventArgs) Handles ButtonAvanti.Click
        'Seleziona l'oggetto Hardware successivo, se c'è
        Dim NuovoIndice As Integer
        Dim Continua As Boolean
        Dim HardwareCaricato As Boolean = False
        Dim SP As StoredProcedures.SP

        'Carica i dati sul form
        SP = New StoredProcedures.SP(ConnectionTimeOut)


        'Recupera l'indice dell'oggetto selezionato
        NuovoIndice = GrigliaHardware.SelectedRows.Item(0).Index
        ' The last row has index Rows.Count - 1 and has no successor. With five rows, index 3
        ' moves to 4, while index 4 does nothing.
        If NuovoIndice < GrigliaHardware.Rows.Count - 1 Then
            'Chiede all'utente se procedere,
            'e si disconnette dall'oggetto
            If ValoriModificati = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    Continua = True
                    ValoriModificati = False
                    ButtonApplica.Enabled = False
                Else
                    Continua = False
                End If
            Else
                Continua = True
            End If

            If Continua = True Then
                'Seleziona l'oggetto successivo
                GrigliaHardware.Rows(NuovoIndice + 1).Selected = True
                ' Selecting the next row before clearing the current one keeps a row selected
                ' throughout, which the SelectedRows.Item(0) reads in the save handlers rely on.
                GrigliaHardware.Rows(NuovoIndice).Selected = False
                '--------------------------------------------------------
                'Aggiorna il form
                '--------------------------------------------------------
                'Riassegna il SID dell'Hardware
                Dim PuntatoreOggettoHW As PuntatoreOggettoHardware
                Dim SIDHardwareCorrente As Guid = SIDHardware
                Dim SIDOrganizzazioneCorrente As Guid = SIDOrganizzazione
                PuntatoreOggettoHW = CType(GrigliaHardware.Rows(NuovoIndice + 1).Tag, PuntatoreOggettoHardware)
                SIDHardware = PuntatoreOggettoHW.SIDHardware
                SIDOrganizzazione = PuntatoreOggettoHW.SIDOrganizzazione
                '--------------------------------------------------------
                'Apre la connessione al db
                '--------------------------------------------------------
                ConnessioneSQL = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
                ErroreConnessioneSQL = False
                ErroreComandoSQL = False
                ' Same reset and open as in ButtonIndietro; a failed open leaves HardwareCaricato
                ' False and leads to the rollback below.
                Try
                    ConnessioneSQL.Open()
                Catch Errore As Exception
                    ErroreConnessioneSQL = True
                    DescrizioneErroreSQL = Errore.Message
                End Try
                '--------------------------------------------------------

                '--------------------------------------------------------
                'Recupera i SID dell'oggetto
                '--------------------------------------------------------
                If Not (ErroreConnessioneSQL = True) Then
                    StringaSQL = "Select Postazioni.SIDOrganizzazione, Postazioni.SIDArea, Postazioni.SIDSito,"
                    StringaSQL += " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                    StringaSQL += " Postazioni.SIDPostazione"
                    StringaSQL += " from Hardware"
                    StringaSQL += " inner join Postazioni"
                    StringaSQL += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaSQL += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                    StringaSQL += " where Hardware.SIDHardware = '" & SIDHardware.ToString & "'"
                    '------------------------------------------------
                    ComandoSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneSQL)
                    Try
                        TabellaSQL = ComandoSQL.ExecuteReader
                    Catch Errore As Exception
                        ErroreComandoSQL = True
                        DescrizioneErroreSQL = Errore.Message
                    End Try
                    '------------------------------------------------

                    '------------------------------------------------
                    If Not (ErroreComandoSQL = True) Then
                        With TabellaSQL

                            If .HasRows Then
                                .Read()
                                SIDOrganizzazione = .GetGuid(0)
                                SIDArea = .GetGuid(1)
                                SIDSito = .GetGuid(2)
                                SIDBuilding = .GetGuid(3)
                                SIDPiano = .GetGuid(4)
                                SIDRoom = .GetGuid(5)
                                SIDPostazione = .GetGuid(6)
                                HardwareCaricato = True
                            Else
                                HardwareCaricato = False
                            End If
                            .Close()
                        End With
                    End If
                    '------------------------------------------------

                    'Chiude la connessione
                    '--------------------------------------------------------
                    ConnessioneSQL.Close()
                    '--------------------------------------------------------
                End If
                '--------------------------------------------------------
                If HardwareCaricato = True Then
                    'Carica l'ogegtto Hardware
                    OggettoModificaHardware300.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, SIDHardware)
                    Me.Text = OggettoModificaHardware300.StringaHardwareEstesa
                    OggettoModificaHardware300.RefreshHardware()
                Else
                    ' Same rollback as ButtonIndietro: restore the previous selection and SIDs,
                    ' then report the record as not found.
                    GrigliaHardware.Rows(NuovoIndice).Selected = True
                    GrigliaHardware.Rows(NuovoIndice + 1).Selected = False
                    SIDHardware = SIDHardwareCorrente
                    SIDOrganizzazione = SIDOrganizzazioneCorrente
                    MsgBox(My.Resources.L_oggetto_richiesto_non_è_stato_trovato_È_possibile_che_sia_stato_rimosso_nel_frattempo_da_un_altro_utente_oppure_che_il_server_non_sia_momentaneamente_disponibile, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
                '--------------------------------------------------------
            End If
        End If
    End Sub

    ''' <summary>
    ''' The help file path and topic come from a Help35 instance and are passed with
    ''' HelpNavigator.Topic to ModuliComuni.ShowHelp, with this form as owner.
    ''' </summary>
    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        'Mostra la finestra di aiuto
        Dim Help As Help35
        Dim ModuliComuni As ModuliComuni.ModuliComuni

        'Imposta le opzioni della finestraq di help
        ModuliComuni = New ModuliComuni.ModuliComuni(30)
        Help = New Help35
        ModuliComuni.ShowHelp(Me, Help.HelpFile, HelpNavigator.Topic, Help.TPAssetSchedeHardwareProprietà)

    End Sub

    ''' <summary>
    ''' Printing is left entirely to the control's StampaSchedaHardware, for the record it currently
    ''' holds.
    ''' </summary>
    Private Sub ButtonStampa_Click(sender As Object, e As EventArgs) Handles ButtonStampa.Click
        'Stampa il file
        OggettoModificaHardware300.StampaSchedaHardware()
    End Sub

    ''' <summary>
    ''' Export goes through ModuliComuni.SalvaOggettoHardwareXML with the server, the database and
    ''' the organization and hardware SIDs of the record on screen; because those come from the
    ''' fields, after navigation it exports the newly shown record.
    ''' </summary>
    Private Sub ButtonSalva_Click(sender As Object, e As EventArgs) Handles ButtonSalva.Click
        'Salva il file su disco
        Dim NomeFile As String
        Dim CartellaPredefinita As String
        Dim ModuliComuni As ModuliComuni.ModuliComuni

        ModuliComuni = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        CartellaPredefinita = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ModuliComuni.SalvaOggettoHardwareXML(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)

    End Sub

    ''' <summary>
    ''' Builds a mail with the hardware record attached as an XML file. It refuses to run when
    ''' ModuliComuni.IsAdministrator is True, saves the attachment file through ModuliComuni, then
    ''' drives Outlook through late-bound COM calls; any failure from creating the application up to
    ''' showing the item ends in one message that includes the system's text.
    ''' </summary>
    Private Sub ButtonAllegaEInvia_Click(sender As Object, e As EventArgs) Handles ButtonAllegaEInvia.Click
        'Spedisce il file via email

        'Salva l'oggetto hardware come albero XML
        '(allegato a Outlook)
        Dim ModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        Dim OutlookApp As Object
        Dim Regola As Object
        Dim NomeFile As String = ""
        Dim Nome As String = ""
        Dim VersionOutlook As Short

        ' Checked before any file is written, so an administrator session creates no attachment
        ' file.
        If ModuliComuni.IsAdministrator = True Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If
        ' The returned path becomes the attachment, and Nome, starting empty, is what appears
        ' after the colon in the subject line.
        NomeFile = ModuliComuni.SalvaOggettoHardwareXMLPerAllegatoMail(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware, Nome)
        Try
            'Lancia Outlook
            OutlookApp = CreateObject("Outlook.application")
            VersionOutlook = Val(OutlookApp.GetNameSpace("MAPI").Application.Version)
            ' In the Outlook object model item type 0 is a mail item, and in the Add call below
            ' attachment type 1 attaches a copy of the file by value.
            Regola = OutlookApp.createitem(0)
            With Regola
                .Subject = My.Resources.Invio_oggetto_hardware + ": " + Nome
                .Attachments.Add(NomeFile, 1)
                ' Display opens the message for the user to review and send; nothing is sent by
                ' this code.
                .Display()
            End With
        Catch Errore As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " + Errore.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub

    Private Sub OggettoModificaHardware30_Load(sender As Object, e As EventArgs) Handles OggettoModificaHardware300.Load

    End Sub


    ''' <summary>
    ''' Delegates to the control's MostraElencoModifiche; the button was disabled in
    ''' ShowDialogConDati for databases below 3.0.0.
    ''' </summary>
    Private Sub ButtonLogModifiche_Click(sender As Object, e As EventArgs) Handles ButtonLogModifiche.Click
        'Visualizza le modifiche fatte all'oggetto
        Me.OggettoModificaHardware300.MostraElencoModifiche()
    End Sub

    Private Sub ButtonLogModificheElimina_Click(sender As Object, e As EventArgs)

    End Sub

End Class
