''' <summary>
''' Wizard that points an installed legacy connector (LanleRixCon, BrariDex, LanleRixWeb, LanleRixPortal)
''' at a LanleRix database, and the RALBETO connector also at its RALBETO database. Opened from 004
''' FormGestioneConnettoriLegacy. Its pages are the GroupBoxVisualizzato members: the current connection read
''' from the connector's key, the new LanleRix connection (checked by ConnettiALanleRix) and, for the RALBETO
''' connector only, the RALBETO connection (checked by InterrogaConnessioneASMSServer). On Fine the connector's
''' Windows service, where it has one, is stopped, the key is written and the service is started again.
''' </summary>
Public Class FormWizardConfigurazione

    Private TipoComponenteInterno As TipoComponente
    Private GroupBoxCorrente As GroupBoxVisualizzato = GroupBoxVisualizzato.GroupBoxConnessioneLanleRixAttuale
    Private VersioneConnettoreInterna As New Version(0, 0, 0)
    Private ConnectionTimeOutAttuale As Integer
    ''' <summary>
    ''' Stays False unless the new connection was written to the connector's key.
    ''' </summary>
    Private ValoreRitornoInterno As Boolean = False

    ''' <summary>
    ''' Opens the wizard for the given connector. A connector whose key is missing (not installed) gets a
    ''' message and no wizard. Returns True when the new connection was saved. The console's date formats
    ''' are not used: no page of this wizard shows a date.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Tipo As TipoComponente, ByVal FormatoDataOraLunga As String, ByVal FormatoDataOraBreve As String, ByVal FormatoDataLunga As String, ByVal FormatoDataBreve As String) As Boolean
        If CaricaConfigurazioneAttuale(Tipo) Then
            Me.ShowDialog()
        Else
            MsgBox(My.Resources.Il_connettore_non_è_installato_su_questo_computer, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
        Return ValoreRitornoInterno
    End Function

    ''' <summary>
    ''' Registry key (under the 32-bit Software view) of each connector, as in ModuloComune.
    ''' </summary>
    Public Shared Function ChiaveConnettore(ByVal Tipo As TipoComponente) As String
        Select Case Tipo
            Case TipoComponente.CONNECTOR
                Return "GarbeVo\Connettori\LanleRixCon"
            Case TipoComponente.RALBETO_CONNECTOR
                Return "GarbeVo\Connettori\BrariDex"
            Case TipoComponente.WEB_CONNECTOR
                Return "GarbeVo\Connettori\LanleRixWeb"
            Case Else
                Return "GarbeVo\Connettori\LanleRixPortal"
        End Select
    End Function

    ''' <summary>
    ''' Windows service of the connector. The web and portal connectors run inside IIS and have none.
    ''' </summary>
    Public Shared Function NomeServizioConnettore(ByVal Tipo As TipoComponente) As String
        Select Case Tipo
            Case TipoComponente.CONNECTOR
                Return "LanleRixCon"
            Case TipoComponente.RALBETO_CONNECTOR
                Return "BrariDex"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Reads the connector's current settings and version and fills the pages with them. Returns False
    ''' when the connector's key cannot be opened.
    ''' </summary>
    Public Function CaricaConfigurazioneAttuale(ByVal Tipo As TipoComponente) As Boolean
        Dim Server As String = "", DataBase As String = "", ServerRALBETO As String = "", DataBaseRALBETO As String = ""
        Dim ConnectionTimeOut, AsyncQueryTimeOut, SleepThreadTimeOut As Integer
        Dim Letta As Boolean

        TipoComponenteInterno = Tipo
        Select Case Tipo
            Case TipoComponente.CONNECTOR
                Letta = LeggiChiaveLMGarbevoLanleRixCon(Server, DataBase, ConnectionTimeOut, AsyncQueryTimeOut, SleepThreadTimeOut)
                If Letta Then VersioneConnettoreInterna = LeggiVersioneLanleRixConDaRegistry()
            Case TipoComponente.RALBETO_CONNECTOR
                Letta = LeggiChiaveLMGarbevoBrariDex(Server, DataBase, ServerRALBETO, DataBaseRALBETO, ConnectionTimeOut, AsyncQueryTimeOut, SleepThreadTimeOut)
                If Letta Then VersioneConnettoreInterna = LeggiVersioneBrariDexDaRegistry()
            Case TipoComponente.WEB_CONNECTOR
                Letta = LeggiChiaveLMGarbevoLanleRixWeb(Server, DataBase, ConnectionTimeOut, AsyncQueryTimeOut, SleepThreadTimeOut)
                If Letta Then VersioneConnettoreInterna = LeggiVersioneLanleRixWebDaRegistry()
            Case TipoComponente.PORTAL_CONNECTOR
                Letta = LeggiChiaveLMGarbevoLanleRixPortal(Server, DataBase, ConnectionTimeOut, AsyncQueryTimeOut, SleepThreadTimeOut)
                If Letta Then VersioneConnettoreInterna = LeggiVersioneLanleRixPortalDaRegistry()
        End Select
        If Not Letta Then Return False

        TextBoxNomeServerLanleRix.Text = Server
        TextBoxNomeDataBaseLanleRix.Text = DataBase
        TextBoxNomeServerRALBETO.Text = ServerRALBETO
        TextBoxNomeDataBaseRALBETO.Text = DataBaseRALBETO
        ' A stored time-out outside the control's range (0 when the value is missing) keeps the default.
        If ConnectionTimeOut >= UpDownConnectionTimeOut.Minimum And ConnectionTimeOut <= UpDownConnectionTimeOut.Maximum Then
            UpDownConnectionTimeOut.Value = ConnectionTimeOut
        End If
        ConnectionTimeOutAttuale = ConnectionTimeOut
        Me.Text = NomeProdotto(Tipo) & " " & VersioneConnettoreInterna.ToString
        Return True
    End Function

    ''' <summary>
    ''' Describes the current connection on the first page, from the values CaricaConfigurazioneAttuale put
    ''' in the other pages. Runs on Load, before the user can edit them.
    ''' </summary>
    Public Sub DescriviConnessioneAttuale()
        Dim Descrizione As String

        If Trim(TextBoxNomeServerLanleRix.Text) = "" And Trim(TextBoxNomeDataBaseLanleRix.Text) = "" Then
            Descrizione = My.Resources.Il_connettore_non_è_ancora_collegato_a_un_database_di_LanleRix & "."
        Else
            Descrizione = My.Resources.Connesso_a & " [" & UCase(TextBoxNomeServerLanleRix.Text) & "\" & TextBoxNomeDataBaseLanleRix.Text & "]" & vbCrLf & _
                My.Resources.Connection_TimeOut & ": " & CStr(ConnectionTimeOutAttuale)
            If TipoComponenteInterno = TipoComponente.RALBETO_CONNECTOR Then
                Descrizione = Descrizione & vbCrLf & My.Resources.Database_RALBETO & ": [" & UCase(TextBoxNomeServerRALBETO.Text) & "\" & TextBoxNomeDataBaseRALBETO.Text & "]"
            End If
        End If
        LabelConnessioneAttuale.Text = Descrizione
    End Sub

    Private Function NomeProdotto(ByVal Tipo As TipoComponente) As String
        Select Case Tipo
            Case TipoComponente.CONNECTOR
                Return "LanleRix Connector"
            Case TipoComponente.RALBETO_CONNECTOR
                Return "LanleRix Connector for Microsoft SCCM"
            Case TipoComponente.WEB_CONNECTOR
                Return "LanleRix Web Connector"
            Case Else
                Return "LanleRix Portal Connector"
        End Select
    End Function

    ''' <summary>
    ''' Writes the new connection into the connector's key: the LanleRix server, database and time-out, and
    ''' for the RALBETO connector also the RALBETO server and database. The other values of the key stay as
    ''' they are. Returns False, after a message, when the key cannot be opened for writing.
    ''' </summary>
    Public Function SalvaConfigurazione(ByVal NomeServerLanleRix As String, ByVal NomeDataBaseLanleRix As String, ByVal ConnectionTimeOut As Integer, ByVal NomeServerRALBETO As String, ByVal NomeDataBaseRALBETO As String) As Boolean
        Dim Chiave As New LanleRix.Registry.ChiaviRegistro
        Dim RegConnettore As Microsoft.Win32.RegistryKey

        Try
            RegConnettore = Chiave.ChiaveLocalMachineSoftware32Bit(True).OpenSubKey(ChiaveConnettore(TipoComponenteInterno), True)
            If RegConnettore Is Nothing Then
                MsgBox(My.Resources.Il_connettore_non_è_installato_su_questo_computer, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Return False
            End If
            RegConnettore.SetValue("NomeServerLanleRix", NomeServerLanleRix)
            RegConnettore.SetValue("NomeDataBaseLanleRix", NomeDataBaseLanleRix)
            RegConnettore.SetValue("ConnectionTimeOut", ConnectionTimeOut, Microsoft.Win32.RegistryValueKind.DWord)
            If TipoComponenteInterno = TipoComponente.RALBETO_CONNECTOR Then
                RegConnettore.SetValue("NomeServerRALBETO", NomeServerRALBETO)
                RegConnettore.SetValue("NomeDataBaseRALBETO", NomeDataBaseRALBETO)
            End If
            RegConnettore.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Shows one page and sets the buttons: Indietro is off on the first page, and Avanti reads Fine on the
    ''' last one (the RALBETO page for the RALBETO connector, the new LanleRix connection for the others).
    ''' </summary>
    Public Sub MostraGroupBox(ByVal Pagina As GroupBoxVisualizzato)
        GroupBoxCorrente = Pagina
        GroupBoxConnessioneLanleRixAttuale.Visible = (Pagina = GroupBoxVisualizzato.GroupBoxConnessioneLanleRixAttuale)
        GroupBoxConnessioneLanleRixNuova.Visible = (Pagina = GroupBoxVisualizzato.GroupBoxConnessioneLanleRixNuova)
        GroupBoxConnessioneRALBETO.Visible = (Pagina = GroupBoxVisualizzato.GroupBoxConnessioneRALBETO)
        ButtonIndietro.Enabled = (Pagina <> GroupBoxVisualizzato.GroupBoxConnessioneLanleRixAttuale)
        If Pagina = GroupBoxVisualizzato.GroupBoxConnessioneRALBETO Or _
            (Pagina = GroupBoxVisualizzato.GroupBoxConnessioneLanleRixNuova And TipoComponenteInterno <> TipoComponente.RALBETO_CONNECTOR) Then
            ButtonAvanti.Text = My.Resources.Fine
        Else
            ButtonAvanti.Text = My.Resources.Avanti
        End If
    End Sub

    ''' <summary>
    ''' Checks the new LanleRix connection. ConnettiALanleRix shows every outcome itself.
    ''' </summary>
    Public Function VerificaConnessioneLanleRix() As Boolean
        Dim StringaDescrizioneConnessione As String = ""
        Dim Risultato As Boolean

        If Trim(TextBoxNomeServerLanleRix.Text) = "" Or Trim(TextBoxNomeDataBaseLanleRix.Text) = "" Then
            MsgBox(My.Resources.Inserire_un_nome_di_server_e_di_database_validi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            TextBoxNomeServerLanleRix.Focus()
            Return False
        End If
        Me.Cursor = Cursors.WaitCursor
        Risultato = ConnettiALanleRix(Trim(TextBoxNomeServerLanleRix.Text), Trim(TextBoxNomeDataBaseLanleRix.Text), CInt(UpDownConnectionTimeOut.Value), _
                                      VersioneConnettoreInterna, StringaDescrizioneConnessione, TipoComponenteInterno)
        Me.Cursor = Cursors.Default
        Return Risultato
    End Function

    ''' <summary>
    ''' Checks the RALBETO connection, with its messages shown.
    ''' </summary>
    Public Function VerificaConnessioneRALBETO() As Boolean
        Dim StringaDescrizioneConnessione As String = ""
        Dim Risultato As Boolean

        If Trim(TextBoxNomeServerRALBETO.Text) = "" Or Trim(TextBoxNomeDataBaseRALBETO.Text) = "" Then
            MsgBox(My.Resources.Inserire_un_nome_di_server_e_di_database_validi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            TextBoxNomeServerRALBETO.Focus()
            Return False
        End If
        Me.Cursor = Cursors.WaitCursor
        Risultato = InterrogaConnessioneASMSServer(Trim(TextBoxNomeServerRALBETO.Text), Trim(TextBoxNomeDataBaseRALBETO.Text), CShort(UpDownConnectionTimeOut.Value), _
                                                   StringaDescrizioneConnessione, True)
        Me.Cursor = Cursors.Default
        Return Risultato
    End Function

    ''' <summary>
    ''' Stops the connector's service, writes the new connection and the console's culture, drops the
    ''' service's start dependency on the old SQL Server and starts the service again. A service that does
    ''' not stop leaves the key untouched.
    ''' </summary>
    Public Sub CompletaConfigurazione()
        Dim NomeServizio As String = NomeServizioConnettore(TipoComponenteInterno)
        Dim Servizio As ServiceProcess.ServiceController = Nothing

        If NomeServizio <> "" Then
            Servizio = New ServiceProcess.ServiceController(NomeServizio)
            If Not New FormAttesaCambioStatoServizio().ShowDialogConDati(Servizio, TipoAttesaCambioStatoServizio.ATTENDI_ARRESTA) Then
                MsgBox(My.Resources.Impossibile_arrestare_il_connettore_La_configurazione_non_è_stata_modificata, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            End If
        End If
        If SalvaConfigurazione(Trim(TextBoxNomeServerLanleRix.Text), Trim(TextBoxNomeDataBaseLanleRix.Text), CInt(UpDownConnectionTimeOut.Value), _
                               Trim(TextBoxNomeServerRALBETO.Text), Trim(TextBoxNomeDataBaseRALBETO.Text)) Then
            ValoreRitornoInterno = True
            ScriviChiaveLMConnettore(Globalization.CultureInfo.CurrentUICulture, TipoComponenteInterno)
        End If
        If NomeServizio <> "" Then
            If ValoreRitornoInterno Then EliminaDipendenzeServiziSeSQLServerLocale(TipoComponenteInterno)
            If Not New FormAttesaCambioStatoServizio().ShowDialogConDati(Servizio, TipoAttesaCambioStatoServizio.ATTENDI_AVVIA) Then
                MsgBox(My.Resources.Si_sono_verificati_errori_durante_il_riavvio_del_connettore_È_necessario_riavviare_manualmente_il_connettore_per_renderlo_operativo, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
        If ValoreRitornoInterno Then
            MsgBox(My.Resources.Il_connettore_è_stato_configurato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            Me.Close()
        End If
    End Sub

    Private Sub FormWizardConfigurazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        DescriviConnessioneAttuale()
        MostraGroupBox(GroupBoxVisualizzato.GroupBoxConnessioneLanleRixAttuale)
    End Sub

    Public Sub GlobalizzaControlli()
        GroupBoxConnessioneLanleRixAttuale.Text = My.Resources.Connessione_attuale_a_LanleRix
        GroupBoxConnessioneLanleRixNuova.Text = My.Resources.Nuova_connessione_a_LanleRix
        GroupBoxConnessioneRALBETO.Text = My.Resources.Database_RALBETO
        LabelNomeServerLanleRix.Text = My.Resources.Nome_server
        LabelNomeDataBaseLanleRix.Text = My.Resources.Nome_database
        LabelNomeServerRALBETO.Text = My.Resources.Nome_server
        LabelNomeDataBaseRALBETO.Text = My.Resources.Nome_database
        LabelConnectionTimeOut.Text = My.Resources.Connection_TimeOut
        ButtonIndietro.Text = My.Resources.Indietro
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        Select Case GroupBoxCorrente
            Case GroupBoxVisualizzato.GroupBoxConnessioneLanleRixAttuale
                MostraGroupBox(GroupBoxVisualizzato.GroupBoxConnessioneLanleRixNuova)
            Case GroupBoxVisualizzato.GroupBoxConnessioneLanleRixNuova
                If VerificaConnessioneLanleRix() Then
                    If TipoComponenteInterno = TipoComponente.RALBETO_CONNECTOR Then
                        MostraGroupBox(GroupBoxVisualizzato.GroupBoxConnessioneRALBETO)
                    Else
                        CompletaConfigurazione()
                    End If
                End If
            Case GroupBoxVisualizzato.GroupBoxConnessioneRALBETO
                If VerificaConnessioneRALBETO() Then CompletaConfigurazione()
        End Select
    End Sub

    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        If GroupBoxCorrente = GroupBoxVisualizzato.GroupBoxConnessioneRALBETO Then
            MostraGroupBox(GroupBoxVisualizzato.GroupBoxConnessioneLanleRixNuova)
        Else
            MostraGroupBox(GroupBoxVisualizzato.GroupBoxConnessioneLanleRixAttuale)
        End If
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub
End Class
