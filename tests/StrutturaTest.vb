' The tests drive an Asset control, the tree helper functions or the new-ticket wizard form
' directly, pointing any connection at a server that cannot be reached. The right-click test adds
' hand-built nodes whose Tag is a TipoNodo, raises the tree's protected mouse-down through
' reflection, and reads the context menu's Enabled states to see which node type was picked. The
' properties test listens for the event that asks the host for an open connector's log and checks
' the server name and queries it carries.
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura

''' <summary>
''' 012 LanleRix.Struttura: the structure tree's root for a saved connection without SQL Server,
''' the right-click on a node, a node's properties asking the host for its list, the 3.5.1 new-ticket
''' window following its wizard's Next events, and the rules they rest on (tree searches, page-size
''' units).
''' </summary>
Public Class StrutturaTest

    ''' <summary>
    ''' The np: prefix asks for named pipes to a server that does not exist, so connecting fails
    ''' without reaching a database.
    ''' </summary>
    Private Const ServerIrraggiungibile As String = "np:nessuno"

    ''' <summary>
    ''' DirectCast throws if a node's Tag is not a TipoNodo, and a node with no Tag gives a null
    ''' reference when TipoNodo is read.
    ''' </summary>
    Private Shared Function Tipo(ByVal Nodo As TreeNode) As TipoNodoAlberoStruttura
        Return DirectCast(Nodo.Tag, LanleRix.Forms.TipoNodo).TipoNodo
    End Function

    Private Shared Sub ClicDestro(ByVal Albero As TreeView, ByVal X As Integer, ByVal Y As Integer)
        ' OnMouseDown is protected, so it is found on Control and invoked by reflection; being
        ' overridable, the call runs the tree's override and its MouseDown handlers. X and Y are
        ' client coordinates, one click, no wheel delta.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Albero, {New MouseEventArgs(MouseButtons.Right, 1, X, Y, 0)})
    End Sub

    <Xunit.Fact>
    Public Sub ConnessioneSalvataSenzaServerMostraLaRadiceInaccessibile()
        Using Struttura As New Asset
            Struttura.ConfiguraAssetVersioneConsole(New Version(3, 5, 0, 0))
            Struttura.AAA_Connetti(ServerIrraggiungibile, "LanleRix", 1, Date.Today, False, False)
            Xunit.Assert.Equal(1, Struttura.Albero.Nodes.Count)
            ' The root is labelled with the server name, a backslash and the database name.
            Xunit.Assert.Equal(ServerIrraggiungibile & "\LanleRix", Struttura.Albero.Nodes(0).Text)
            Xunit.Assert.Equal(TipoNodoAlberoStruttura.ServerInaccessibile, Tipo(Struttura.Albero.Nodes(0)))
            Xunit.Assert.NotEmpty(DirectCast(Struttura.Albero.Nodes(0).Tag, LanleRix.Forms.TipoNodo).ErroreConnessione)
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub ClicDestroSelezionaIlNodoEAbilitaLeVociDelSuoTipo()
        Using Finestra As New Form, Struttura As New Asset
            Struttura.Dock = DockStyle.Fill
            Finestra.Controls.Add(Struttura)
            ' Showing the form creates the tree's handle, which node Bounds need in order to give
            ' the positions the clicks aim at.
            Finestra.Show()
            ' The root of a saved connection that cannot be reached, as AAA_CaricaStruttura builds it.
            Dim Radice As TreeNode = Struttura.Albero.Nodes.Add(ServerIrraggiungibile & "\Primo")
            Radice.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.ServerInaccessibile)
            Dim Organizzazione As TreeNode = Struttura.Albero.Nodes.Add("Organizzazione")
            Organizzazione.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Organizzazione)
            Dim Menu As ContextMenuStrip = Struttura.Albero.ContextMenuStrip

            ' Another node is selected first, so the assert after the click proves that the
            ' right-click moves the selection.
            Struttura.Albero.SelectedNode = Organizzazione
            ' Two pixels inside the node's top-left corner lands on its label.
            ClicDestro(Struttura.Albero, Radice.Bounds.X + 2, Radice.Bounds.Y + 2)
            Xunit.Assert.Same(Radice, Struttura.Albero.SelectedNode)
            ' An unreachable root offers no New item but still Aggiorna and Proprietà; the legacy
            ' root below enables both New and Attività.
            Xunit.Assert.False(Menu.Items("CTMenuStripAssetNuovo").Enabled)
            Xunit.Assert.True(Menu.Items("CTMenuStripAssetAggiorna").Enabled)
            Xunit.Assert.True(Menu.Items("CTMenuStripAssetProprietà").Enabled)

            ClicDestro(Struttura.Albero, Organizzazione.Bounds.X + 2, Organizzazione.Bounds.Y + 2)
            Xunit.Assert.Same(Organizzazione, Struttura.Albero.SelectedNode)
            Xunit.Assert.True(Menu.Items("CTMenuStripAssetNuovo").Enabled)
            Xunit.Assert.False(Menu.Items("CTMenuStripAssetAttività").Enabled)

            ' A right-click on empty space leaves the selection as it was.
            ClicDestro(Struttura.Albero, 2, Struttura.Albero.ClientSize.Height - 2)
            Xunit.Assert.Same(Organizzazione, Struttura.Albero.SelectedNode)

            ' The root of a legacy database is browsed and offers the database activities.
            Dim Legacy As TreeNode = Struttura.Albero.Nodes.Add(ServerIrraggiungibile & "\Vecchio")
            Legacy.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.ServerLegacy)
            ClicDestro(Struttura.Albero, Legacy.Bounds.X + 2, Legacy.Bounds.Y + 2)
            Xunit.Assert.True(Menu.Items("CTMenuStripAssetNuovo").Enabled)
            Xunit.Assert.True(Menu.Items("CTMenuStripAssetAttività").Enabled)
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub ProprietàDelLogDiUnConnettoreOpenChiedonoLeSueRigheAllaFinestraPrincipale()
        Using Struttura As New Asset
            Dim Connettore As Guid = Guid.NewGuid()
            Dim Log As TreeNode = Struttura.Albero.Nodes.Add("Log aggiornamento")
            Dim Dati As New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Connector350LogAggiornamento)
            Dati.NomeServer = ServerIrraggiungibile
            Dati.NomeDataBase = "LanleRix"
            Dati.VersioneDataBase = New Version(3, 5, 1)
            Dati.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_OPEN
            Dati.GUIDConnettore = Connettore
            ' The connector server name carries trailing blanks; the event and both queries
            ' receive it trimmed to srv01.
            Dati.NomeServerConnettore = "srv01    "
            Log.Tag = Dati
            Struttura.Albero.SelectedNode = Log
            Dim Ricevuto As Guid, ServerConnettore As String = Nothing, Conteggio As String = Nothing, Righe As String = Nothing
            AddHandler Struttura.RichiestaLogConnettoreOpen,
                Sub(G As Guid, S As String, D As String, T As Short, C As String, Q1 As String, Q2 As String, Titolo As String)
                    Ricevuto = G : ServerConnettore = C : Conteggio = Q1 : Righe = Q2
                End Sub
            ' PerformClick fires the Properties item without opening the menu; the log node
            ' selected just above is what it acts on.
            Struttura.Albero.ContextMenuStrip.Items("CTMenuStripAssetProprietà").PerformClick()
            Xunit.Assert.Equal(Connettore, Ricevuto)
            Xunit.Assert.Equal("srv01", ServerConnettore)
            ' The count query embeds the connector's Guid in its default hyphenated form and the
            ' trimmed server name, both as quoted literals.
            Xunit.Assert.StartsWith("select count(*) from AggiornamentoLog where GUIDConnettore = '" & Connettore.ToString & "' and NomeServerConnettore = 'srv01'", Conteggio)
            ' The open connector's list reads number, date, code, text and operator, in that order.
            Xunit.Assert.StartsWith("select NumeroRiga, DataRiga, CodiceRiga, RigaLog, suser_sname(SIDOperatore) from AggiornamentoLog", Righe)
        End Using
    End Sub

    <Xunit.Fact>
    Public Sub NodiDiCaricoScaricoIngressoEUscitaSiTrovanoSottoLOrganizzazione()
        Dim Organizzazione As New TreeNode("Org")
        Dim Sistema As TreeNode = Organizzazione.Nodes.Add("Sistema")
        Dim Movimenti As TreeNode = Sistema.Nodes.Add("Carico/scarico")
        Dim Carico As TreeNode = Movimenti.Nodes.Add("Carico")
        Carico.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.Carico)
        Dim Uscita As TreeNode = Sistema.Nodes.Add("Uscita")
        Uscita.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.PostUscita)
        ' The untagged nodes on the way (the organisation, Sistema and the carico/scarico folder)
        ' are passed over, and Carico sits three levels down, so the search goes deeper than
        ' direct children.
        Xunit.Assert.Same(Carico, FunzioniRentador.TrovaNodoCarico(Organizzazione))
        Xunit.Assert.Same(Uscita, FunzioniRentador.TrovaNodoUscita(Organizzazione))
        Xunit.Assert.Null(FunzioniRentador.TrovaNodoScarico(Organizzazione))
    End Sub

    <Xunit.Fact>
    Public Sub DimensioniDiPaginaInCentesimiDiPolliceECentimetri()
        ' An A4 sheet is 827 x 1169 hundredths of an inch, 21 x 29.7 cm.
        Xunit.Assert.Equal(21.0, Math.Round(FunzioniRentador.ConvertiPolliciInCm(827), 1))
        ' 29.7 cm is 29.7 / 2.54 * 100 = 1169.29 hundredths of an inch, truncated by Int to 1169;
        ' likewise 827 hundredths give 827 * 2.54 / 100 = 21.0058 cm, rounded to 21.0.
        Xunit.Assert.Equal(1169, CInt(Int(FunzioniRentador.ConvertiCmInPollici(29.7F))))
        ' The bytes become 0x followed by two upper-case hex digits each, so 0A and FF give
        ' 0x0AFF.
        Xunit.Assert.Equal("0x0AFF", FunzioniRentador.BinaryToSQLString({&HA, &HFF}))
    End Sub

    <Xunit.Fact>
    Public Sub LaProceduraGuidataDelTicket351AccendeAvantiSoloConUnContattoUtilizzabile()
        Using Finestra As New FormWizardNuovaChiamata351
            Dim Trova = Function(Contenitore As Control, Nome As String) Contenitore.Controls.Find(Nome, True)(0)
            Dim Procedura As Control = Trova(Finestra, "ControlloWizardNuovaChiamata")
            Dim Avanti As Control = Trova(Finestra, "ButtonAvanti")
            DirectCast(Trova(Procedura, "CheckBoxContattoSpecificaPostazione"), CheckBox).Checked = False
            ' Choosing the alternative contact over the workstation's makes its fields decide
            ' whether Next is allowed.
            DirectCast(Trova(Procedura, "CheckBoxContattoSpecificaContattoAlternativo"), CheckBox).Checked = True
            ' The contact fields start empty, as the wizard's first panel leaves them.
            Trova(Procedura, "TextBoxTelefonoContattoAlternativo").Text = ""
            Trova(Procedura, "TextBoxEMailContattoAlternativo").Text = ""
            ' Next is forced on, so its going off once the name is typed shows that the text
            ' handler ran.
            Avanti.Enabled = True
            ' A contact with a name but neither phone nor e-mail cannot be reached.
            Trova(Procedura, "TextBoxNomeContattoAlternativo").Text = "Mario Rossi"
            Xunit.Assert.False(Avanti.Enabled)
            Trova(Procedura, "TextBoxTelefonoContattoAlternativo").Text = "0123 456"
            ' Adding a phone number makes the contact reachable and turns Next back on.
            Xunit.Assert.True(Avanti.Enabled)
        End Using
    End Sub

End Class
