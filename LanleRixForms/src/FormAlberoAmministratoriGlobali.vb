' Shows, as a modal dialog, a tree of the users stored for one organization in the
' OrganizzazioniAmristratoriLocaliGlobali table, under a root node named after the organization.
' ShowDialogConDati is the entry point: it stores the connection settings once, reads the
' organization description, fills the tree through CaricaAmministratori, then shows the form and
' writes its size back to the registry keys when it closes. Each user node keeps an
' OggettoHardwareAmministratoreLocale in its Tag. The right-click handler reads that object to
' enable menu items, and the menu and double-click handlers pass its domain and user name to other
' dialogs or to the delete call. After a successful add or approve, the tree is cleared and
' reloaded.
Imports System.Windows.Forms
Imports LanleRix.Forms.ModuloFunzioni
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.IconeHardware

Public Class FormAlberoAmministratoriGlobali
    ''' <summary>
    ''' Guards InizializzaControllo so the connection settings, registry access and saved window
    ''' size are applied only on the first call for this form instance.
    ''' </summary>
    Dim SwControlloInizializzato As Boolean = False
    ''' <summary>
    ''' Together with the next two fields, holds the connection settings that every query and child
    ''' dialog on this form reuses.
    ''' </summary>
    Dim NomeServer As String = ""
    Dim NomeDataBase As String = ""
    Dim DescrizioneOrganizzazione As String = ""
    Dim ConnectionTimeOut As Short
    Dim LogiXSP As SP
    Dim ChiaviRegistro As ChiaviRegistro
    ''' <summary>
    ''' Set by ShowDialogConDati before the tree is loaded; it is the query parameter and is passed
    ''' to the add and approve dialogs.
    ''' </summary>
    Dim SIDOrganizzazione As Guid
    Dim FormatoDataBreve As String

    ''' <summary>
    ''' Runs its body only once per instance, so a later call with a different server or database
    ''' keeps the values of the first call.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato = False Then
            SwControlloInizializzato = True
            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
            LogiXSP = New SP(ConnectionTimeOut)
            ChiaviRegistro = New ChiaviRegistro
            FormatoDataBreve = ChiaviRegistro.FormatoDataBreve
            ' Restores the last saved window size; ShowDialogConDati writes the size back after
            ' the dialog closes.
            Me.Width = ChiaviRegistro.FinestraListaAmministratoriGlobali_Width
            Me.Height = ChiaviRegistro.FinestraListaAmministratoriGlobali_Height
        End If
    End Sub

    ''' <summary>
    ''' The order matters: DescrizioneOrganizzazione must be set before CaricaAmministratori, which
    ''' names the root node with it, and before ShowDialog fires Load, which puts it in the title.
    ''' SIDOrganizzazione must be set before the query runs.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid)
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        DescrizioneOrganizzazione = LeggiDescrizioneOrganizzazione(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione)
        Me.SIDOrganizzazione = SIDOrganizzazione
        CaricaAmministratori()
        ' ShowDialog blocks until the form closes, so the size saved below is the size the user
        ' left the window at.
        Me.ShowDialog()
        ChiaviRegistro.FinestraListaAmministratoriGlobali_Width = Me.Width
        ChiaviRegistro.FinestraListaAmministratoriGlobali_Height = Me.Height
    End Sub

    Private Sub FormAlberoInterfacce_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call GlobalizzaControlli()
        LabelAmministratoreAutorizzato.BackColor = Color.Transparent
        LabelAmministratoreNonAutorizzato.BackColor = Color.Transparent
        ' Gives the Close button tab index 0, so it comes first in the tab order.
        Dim IndiceTab As Integer = 0
        ButtonChiudi.TabIndex = IndiceTab
    End Sub

    Sub GlobalizzaControlli()
        ' Builds the title from the resource text plus the description in parentheses; for
        ' example, a description of "Sede" gives "<resource text> (Sede)".
        Me.Text = My.Resources.Amministratori_locali & " " & "(" & DescrizioneOrganizzazione & ")"
        Me.LabelAmministratoreAutorizzato.Text = My.Resources.Amministratore_autorizzato_per_tutta_l_organizzazione
        Me.LabelAmministratoreNonAutorizzato.Text = My.Resources.Amministratore_non_autorizzato
        Me.MenuStripNuovo.Text = My.Resources.Nuovo
        Me.MenuStripApprova.Text = My.Resources.Approva
        Me.MenuStripElimina.Text = My.Resources.Elimina
        Me.MenuStripProprietà.Text = My.Resources.Proprietà
        Me.MenuStripNuovo.Text = My.Resources.Nuovo
        Me.ButtonChiudi.Text = My.Resources.Chiudi
    End Sub

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Adds a new root node on each call, so callers clear the tree before reloading. Returns True
    ''' only when the connection opened and the query ran. On failure it shows the exception message
    ''' and returns False. With no matching rows, only the root node appears.
    ''' </summary>
    Public Function CaricaAmministratori() As Boolean
        'carica i dati dal database
        Dim Campo As Integer
        Dim Cmd As SqlClient.SqlCommand
        Dim Conn As SqlClient.SqlConnection
        Dim Trovato As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim SQLString As String = ""
        Dim NomeDominio As String = ""
        Dim NomeUtente As String = ""
        Dim DescrizioneUtente As String = ""
        Dim ValoreChiave As String = ""
        Dim DescrizioneChiave As String = ""
        Dim NumeroRecord As Integer = 0
        Dim DataEsclusione As DateTime
        Dim DataApprovazione As DateTime
        Dim TipoOggettoHW As TipoAmministratoreLocale
        Dim OggettoHardwareAmministratoreLocale As OggettoHardwareAmministratoreLocale
        ' This local variable hides the form field of the same name, so the instance created below
        ' exists only inside this method.
        Dim LogiXSP As SP

        Dim Icone As New Icone
        TreeViewAlberoAmministratori.ImageList = Icone.ImageListDinamica
        Dim ContainerPadre As TreeNode = TreeViewAlberoAmministratori.Nodes().Add(DescrizioneOrganizzazione)
        ContainerPadre.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ORGANIZZAZIONE)
        ContainerPadre.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_ORGANIZZAZIONE)
        ContainerPadre.Expand()
        ' Processes pending window messages so the root node can be drawn before the database work
        ' starts.
        Application.DoEvents()
        LogiXSP = New SP(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut)

        Conn = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(Me.NomeServer, Me.NomeDataBase))
        ' A failure to open is caught and recorded in Errore, so it reaches the same message-box
        ' path as a query failure instead of escaping as an exception.
        Try
            Conn.Open()
        Catch Ex As Exception
            Errore = True
            DescrizioneErrore = Ex.Message
        End Try
        If Errore = False Then
            SQLString = "Select NomeDominio, NomeUtente, DataScadenzaApprovazione, DataApprovazione"
            SQLString = SQLString & " from OrganizzazioniAmministratoriLocaliGlobali"
            SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString = SQLString & " order by NomeDominio, NomeUtente"
            Cmd = New SqlClient.SqlCommand(SQLString, Conn)
            ' Passes the organization GUID as a string parameter rather than building it into the
            ' SQL text.
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            Try
                Trovato = Cmd.ExecuteReader
            Catch Ex As Exception
                Errore = True
                DescrizioneErrore = Ex.Message
            End Try

            If Errore = False Then
                With Trovato
                    ' When the reader has no rows, the loop is skipped and the tree keeps only the
                    ' root node.
                    If .HasRows Then
                        While .Read
                            Campo = 0
                            ' The domain is trimmed and upper-cased, and the user name is only
                            ' trimmed; for example, " dom " becomes "DOM".
                            NomeDominio = UCase(Trim(.GetString(Campo)))
                            Campo = Campo + 1
                            NomeUtente = Trim(.GetString(Campo))
                            Campo = Campo + 1
                            ' A null expiry date makes GetDateTime throw. Using MaxValue then
                            ' makes the entry count as never expiring, so it is shown as
                            ' authorized.
                            Try
                                DataEsclusione = .GetDateTime(Campo)
                            Catch ex As Exception
                                DataEsclusione = DateTime.MaxValue
                            End Try
                            Campo = Campo + 1
                            ' A null approval date is caught and replaced with MinValue.
                            Try
                                DataApprovazione = .GetDateTime(Campo)
                            Catch ex As Exception
                                DataApprovazione = DateTime.MinValue
                            End Try
                            If NomeDominio = "" Then
                                DescrizioneChiave = NomeUtente
                            Else
                                DescrizioneChiave = NomeDominio & "\" & NomeUtente
                            End If
                            ' Compares with today at midnight. An expiry of today at 10:00 is
                            ' still authorized, and any time yesterday falls into the second type.
                            If DataEsclusione >= Date.Today Then
                                TipoOggettoHW = TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO
                                OggettoHardwareAmministratoreLocale = New OggettoHardwareAmministratoreLocale(TipoOggettoHW, SIDOrganizzazione, GUID_NULLO, NomeDominio, NomeUtente)
                            Else
                                TipoOggettoHW = TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_NON_RILEVATO
                                OggettoHardwareAmministratoreLocale = New OggettoHardwareAmministratoreLocale(TipoOggettoHW, SIDOrganizzazione, GUID_NULLO, NomeDominio, NomeUtente)
                            End If
                            ' The Tag object lets later handlers recover the domain, user and
                            ' organization from the selected node.
                            Dim ContainerAmministratore As TreeNode = ContainerPadre.Nodes().Add(DescrizioneChiave)
                            ContainerAmministratore.Tag = OggettoHardwareAmministratoreLocale
                            ContainerPadre.Expand()
                            ' Picks the icon from the type chosen above, so authorized and expired
                            ' entries look different.
                            Select Case TipoOggettoHW
                                Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO
                                    ContainerAmministratore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_AUTORIZZATO)
                                    ContainerAmministratore.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_AUTORIZZATO)
                                Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_NON_RILEVATO
                                    ContainerAmministratore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO)
                                    ContainerAmministratore.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO)
                            End Select
                        End While
                    End If
                End With
            Else
                MsgBox(DescrizioneErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
            End If
            ' Reached only when the connection opened, whether or not the query succeeded.
            Conn.Close()
        Else
            MsgBox(DescrizioneErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
        End If

        Return Not Errore
    End Function

    Private Sub TreeViewAlberoAmministratori_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewAlberoAmministratori.AfterSelect
    End Sub

    ''' <summary>
    ''' Every mouse press resets the menu so that only New is enabled. A right-click on a user node
    ''' then enables Delete and Properties. The root node has no Tag, so it keeps only New.
    ''' </summary>
    Private Sub TreeViewAlberoAmministratori_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewAlberoAmministratori.MouseDown
        Dim Punto As Point = New Point
        Dim Nodo As TreeNode = New TreeNode
        Dim OggettoHardwareAmministratoreLocale As OggettoHardwareAmministratoreLocale

        MenuStripNuovo.Enabled = True
        MenuStripApprova.Enabled = False
        MenuStripElimina.Enabled = False
        MenuStripProprietà.Enabled = False

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Punto.X = e.X
            Punto.Y = e.Y
            ' GetNodeAt returns Nothing over blank tree space, which leaves the reset menu state
            ' in place.
            Nodo = Me.TreeViewAlberoAmministratori.GetNodeAt(Punto)
            If Not Nodo Is Nothing Then
                Me.TreeViewAlberoAmministratori.SelectedNode = Nodo
                OggettoHardwareAmministratoreLocale = CType(Nodo.Tag, OggettoHardwareAmministratoreLocale)
                If OggettoHardwareAmministratoreLocale IsNot Nothing Then
                    MenuStripElimina.Enabled = True
                    MenuStripProprietà.Enabled = True
                    ' Approve is offered only for entries not marked as authorized.
                    If OggettoHardwareAmministratoreLocale.IsAuthorizedAdmin = True Then
                        Me.MenuStripApprova.Enabled = False
                    Else
                        Me.MenuStripApprova.Enabled = True
                    End If
                Else
                    MenuStripApprova.Enabled = False
                    MenuStripElimina.Enabled = False
                    MenuStripProprietà.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the add dialog with empty domain and user; when the dialog reports success (True), the
    ''' whole tree is rebuilt from the database.
    ''' </summary>
    Private Sub MenuStripNuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripNuovo.Click
        Dim DlgNuovoAmministratore As New FormAmministratoreApprovaNuovo
        If DlgNuovoAmministratore.ShowDialogConDati(True, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, GUID_NULLO, "", "") = True Then
            TreeViewAlberoAmministratori.Nodes.Clear()
            CaricaAmministratori()
        End If
    End Sub

    Private Sub MenuStripApprova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripApprova.Click
        Dim Nodo As TreeNode = New TreeNode
        Dim DlgNuovoAmministratore As New FormAmministratoreApprovaNuovo
        Dim OggettoHardwareAmministratoreLocale As OggettoHardwareAmministratoreLocale

        ' Relies on the right-click handler, which selected the node and enables this item only
        ' when its Tag holds an object.
        OggettoHardwareAmministratoreLocale = CType(TreeViewAlberoAmministratori.SelectedNode.Tag, OggettoHardwareAmministratoreLocale)
        ' Prefills the dialog with the selected entry's domain and user; when it reports success
        ' (True), the tree is rebuilt.
        If DlgNuovoAmministratore.ShowDialogConDati(True, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, GUID_NULLO, OggettoHardwareAmministratoreLocale.NomeDominio, OggettoHardwareAmministratoreLocale.NomeUtente) = True Then
            TreeViewAlberoAmministratori.Nodes.Clear()
            CaricaAmministratori()
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, calls SPOrganizzazioneAmristratoreLocaleGlobaleDisapprova for the
    ''' selected entry. On success only that node is removed, without reloading; on failure the
    ''' error text from LogiXSP is shown.
    ''' </summary>
    Private Sub MenuStripElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripElimina.Click
        Dim Nodo As TreeNode = New TreeNode
        Dim OggettoHardwareAmministratoreLocale As OggettoHardwareAmministratoreLocale
        Dim LogiXSP As New SP(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut)
        Nodo = Me.TreeViewAlberoAmministratori.SelectedNode
        OggettoHardwareAmministratoreLocale = CType(Nodo.Tag, OggettoHardwareAmministratoreLocale)
        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, vbQuestion + vbYesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            LogiXSP.SPOrganizzazioneAmministratoreLocaleGlobaleDisapprova(NomeServer, NomeDataBase, False, SIDOrganizzazione, OggettoHardwareAmministratoreLocale.NomeDominio, OggettoHardwareAmministratoreLocale.NomeUtente)
            ' ErroreProcedura is read after the call to tell success from failure, since the call
            ' itself returns nothing here.
            If LogiXSP.ErroreProcedura = False Then
                MsgBox(My.Resources.L_oggetto_è_stato_eliminato_correttamente, vbInformation + vbOKOnly, My.Resources.Attenzione)
                Nodo.Remove()
            Else
                MsgBox(LogiXSP.DescrizioneErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
            End If
        End If
    End Sub

    Private Sub MenuStripProprietà_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripProprietà.Click
        Dim Nodo As TreeNode = New TreeNode
        Dim FrmProprietà As New FormProprietàAmministratoreGlobale
        Dim OggettoHardwareAmministratoreLocale As OggettoHardwareAmministratoreLocale
        OggettoHardwareAmministratoreLocale = CType(TreeViewAlberoAmministratori.SelectedNode.Tag, OggettoHardwareAmministratoreLocale)
        ' Takes the organization id from the node's object rather than from the form field.
        FrmProprietà.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, OggettoHardwareAmministratoreLocale.SIDOrganizzazione, OggettoHardwareAmministratoreLocale.NomeDominio, OggettoHardwareAmministratoreLocale.NomeUtente)
    End Sub

    Private Sub TreeViewAlberoAmministratori_NodeMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeViewAlberoAmministratori.NodeMouseDoubleClick
        Dim Nodo As TreeNode = New TreeNode
        Dim OggettoHardwareAmministratoreLocale As OggettoHardwareAmministratoreLocale
        Dim FrmProprietà As New FormProprietàAmministratoreGlobale

        ' Opens Properties only when the double-click lands inside the node's bounds, edges
        ' included. For example, with X=40 and Width=60, clicks from 40 to 100 count. Clicks on
        ' the expand glyph or the empty row space to the right do not.
        If e.Node.Bounds.X <= e.Location.X And e.Node.Bounds.X + e.Node.Bounds.Width >= e.Location.X And e.Node.Bounds.Y <= e.Location.Y And e.Node.Bounds.Y + e.Node.Bounds.Height >= e.Location.Y Then
            OggettoHardwareAmministratoreLocale = CType(e.Node.Tag, OggettoHardwareAmministratoreLocale)
            ' The root node has no Tag, so double-clicking it opens nothing.
            If OggettoHardwareAmministratoreLocale IsNot Nothing Then FrmProprietà.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, OggettoHardwareAmministratoreLocale.SIDOrganizzazione, OggettoHardwareAmministratoreLocale.NomeDominio, OggettoHardwareAmministratoreLocale.NomeUtente)
        End If
    End Sub

End Class
