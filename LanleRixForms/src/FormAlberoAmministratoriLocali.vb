' Shows, in a modal dialog, the local administrators recorded for one organization and hardware
' item as a two-level tree. The root node is labelled with the item's extended description, and
' each row of HardwareAmministratoriLocali becomes one child node. ShowDialogConDati is the entry
' point: it sets up the SP helper, registry keys and icons once, reads the description, fills the
' tree through CaricaAmministratori, and only then shows the form, saving the window size when it
' closes. Each child node's Tag holds an OggettoHardwareAmministratoreLocale. Its
' TipoAmministratore, derived from global-admin flags and approval dates, picks both the icon and
' the context-menu items that MouseDown enables. Menu actions open other dialogs or call
' stored-procedure wrappers, and on success they mostly clear and rebuild the whole tree.
Imports LanleRix.ModuliComuni.ModuloFunzioniComuniWindows
Imports LanleRix.ModuliComuni.ModuloFunzioniComuni
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

''' <summary>
''' The fields below are shared by every handler. The connection settings and SIDs stored by
''' ShowDialogConDati are reused by each reload, stored-procedure call and child dialog, so no
''' handler can do useful work before that method has run.
''' </summary>
Public Class FormAlberoAmministratoriLocali

    ''' <summary>
    ''' Guard flag for InizializzaControllo. Once it is True, later initializations are skipped, so
    ''' the server, database and timeout from the first ShowDialogConDati call stay in force for the
    ''' life of this instance.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False
    Private NomeServer As String = ""
    Private NomeDataBase As String = ""
    Private ConnectionTimeOut As Int16
    ''' <summary>
    ''' Stored-procedure helper built with the connection timeout. It supplies the connection
    ''' string, the hardware description and the date comparison used to classify rows. It also
    ''' exposes ErroreProcedura and DescrizioneErrore, which are checked after each procedure call.
    ''' </summary>
    Private LogiXSP As SP
    Private ChiaviRegistro As ChiaviRegistro
    Private DominioWorkgroup As String = ""
    Private NomeNetBIOS As String = ""
    ''' <summary>
    ''' Text of the root tree node. It is filled by LeggiDescrizioneHardwareEstesa just before
    ''' CaricaAmministratori runs.
    ''' </summary>
    Private StringaIdentificativo As String = ""
    ''' <summary>
    ''' Organization and hardware keys that select which administrators are shown. They bind the
    ''' query parameters and are passed to every stored-procedure call and child dialog.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDHardware As Guid
    ''' <summary>
    ''' Icon provider. Its ImageListDinamica backs the tree, and its key constants are turned into
    ''' image indices for each administrator type.
    ''' </summary>
    Private Icone As Icone

    ''' <summary>
    ''' One-time setup: stores the connection settings, creates the SP helper, registry accessor and
    ''' icon provider, and restores the window size. Because of the early return, repeated calls do
    ''' nothing, and arguments passed after the first call are ignored.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)


        If SwControlloInizializzato Then Return

        SwControlloInizializzato = True

        Me.NomeServer = NomeServer
        Me.NomeDataBase = NomeDatabase
        Me.ConnectionTimeOut = ConnectionTimeOut

        ' The helper must exist before ShowDialogConDati reads the hardware description and before
        ' CaricaAmministratori builds its connection string.
        LogiXSP = New SP(ConnectionTimeOut)

        ChiaviRegistro = New ChiaviRegistro()
        ' Created here because CaricaAmministratori assigns this image list to the tree and
        ' computes icon indices from it. Calling CaricaAmministratori before this line would
        ' dereference Nothing.
        Icone = New Icone()

        'Carica dal registro le dimensioni della finestra AmministratoriLocali
        Me.Width = ChiaviRegistro.FinestraListaAmministratoriLocali_Width
        Me.Height = ChiaviRegistro.FinestraListaAmministratoriLocali_Height

    End Sub

    ''' <summary>
    ''' Entry point for callers, and the order of steps matters. Initialization comes first because
    ''' the SP helper and Icone are needed, then the SIDs, then the description used as root text,
    ''' then the tree load, and finally the modal display. ShowDialog blocks until the user closes
    ''' the form, which is why the size is saved only afterwards.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid)

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDHardware = SIDHardware
        ' Read before CaricaAmministratori because it becomes the root node's label.
        StringaIdentificativo = LogiXSP.LeggiDescrizioneHardwareEstesa(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)

        ' The Boolean result is not checked. If the connection or query fails,
        ' CaricaAmministratori has already shown the error, and the dialog still opens with only
        ' the root node.
        CaricaAmministratori()

        Me.ShowDialog()

        'Salva le dimensioni della finestra
        ChiaviRegistro.FinestraListaAmministratoriLocali_Width = Me.Width
        ChiaviRegistro.FinestraListaAmministratoriLocali_Height = Me.Height

    End Sub

    ''' <summary>
    ''' Load fires inside ShowDialog, after the tree has already been filled. It only localizes the
    ''' texts and sets the tab order: tree 0, Legenda 1, Chiudi 2.
    ''' </summary>
    Private Sub FormAlberoInterfacce_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        Dim Idx As Integer = 0
        TreeViewAlberoAmministratori.TabIndex = Idx
        Idx += 1
        ButtonLegenda.TabIndex = Idx
        Idx += 1
        ButtonChiudi.TabIndex = Idx

    End Sub

    ''' <summary>
    ''' Assigns each menu item and button caption from the resource file, so the displayed texts
    ''' follow the application's current UI culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Amministratori_locali

        MenuStripNuovo.Text = My.Resources.Nuovo
        MenuStripApprovazione.Text = My.Resources.Approvazione
        MenuStripApprovaLocalmente.Text = My.Resources.Approva_localmente
        MenuStripRimuoviApprovazione.Text = My.Resources.Rimuovi_approvazione
        MenuStripDisapprovaLocalmente.Text = My.Resources.Disapprova_localmente
        MenuStripRimuoviDisapprovazione.Text = My.Resources.Rimuovi_disapprovazione
        MenuStripElimina.Text = My.Resources.Elimina
        MenuStripProprietà.Text = My.Resources.Proprietà
        MenuStripNuovo.Text = My.Resources.Nuovo

        ButtonLegenda.Text = My.Resources.Legenda
        ButtonChiudi.Text = My.Resources.Chiudi

    End Sub

    ''' <summary>
    ''' Closing the form ends ShowDialog inside ShowDialogConDati, which then saves the window size.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the tree. It adds a root node for the hardware item, opens its own SqlConnection, and
    ''' reads the administrators for SIDOrganizzazione and SIDHardware ordered by domain and user.
    ''' Each row becomes a child node with a label, a Tag object and an icon. The method never
    ''' clears existing nodes, so each refresh in this form calls Nodes.Clear first. It returns
    ''' False when the connection cannot be opened or the query fails, after showing the message
    ''' here with MsgBox.
    ''' </summary>
    Public Function CaricaAmministratori() As Boolean
        Dim IdxCampo As Integer

        ' myConnection to SQL Server
        Dim MyConnectionLocale As SqlClient.SqlConnection

        ' myCommand will be used for the Select SQL query
        Dim mySqlCommandLocale As SqlClient.SqlCommand

        ' datareader will be used to read the data obtained by the query
        Dim MyDataReaderLocale As SqlClient.SqlDataReader = Nothing

        ' SwErrore stays False unless Open or ExecuteReader throws. It gates each later stage and
        ' becomes the return value, while strErrore keeps the exception text for the MsgBox.
        Dim SwErrore As Boolean
        Dim strErrore As String = ""
        Dim strSql As String = ""

        Dim NomeDominio As String = ""
        Dim NomeUtente As String = ""
        Dim IsGlobalAdmin As Boolean = False
        Dim IsAuthorizedGlobalAdmin As Boolean = False
        Dim DescrizioneNodo As String = ""
        Dim Eliminato As Boolean

        Dim DataApprovazione As Date
        Dim DataScadenzaApprovazione As Date
        Dim DataDisapprovazione As Date

        Dim NodoTreeView As TreeNode
        Dim NodoTreeViewScleroLog As TreeNode

        Dim TipoAmministratore As TipoAmministratoreLocale

        ' Suffix appended in parentheses to a row label. It is reset for each row and is non-blank
        ' only in the unauthorized, expired and disapproved branches below.
        Dim StringaNonAutorizzato As String = ""

        ' Attaching the dynamic image list first lets the root and child indices computed from
        ' Icone resolve against the same list.
        TreeViewAlberoAmministratori.ImageList = Icone.ImageListDinamica
        ' The root has no Tag. MouseDown and the double-click handler rely on that Nothing to
        ' treat it as a node that is not an administrator.
        NodoTreeView = TreeViewAlberoAmministratori.Nodes.Add(StringaIdentificativo)
        ' The same icon index is set for the normal and selected states, so the root shows the
        ' same picture whether or not it is selected.
        NodoTreeView.ImageIndex = Icone.CodiceIconaDinamicaPerSIDHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)
        NodoTreeView.SelectedImageIndex = Icone.CodiceIconaDinamicaPerSIDHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)

        NodoTreeView.Expand()
        ' Expanding the root and processing pending messages lets it appear before the connection
        ' and query below hold up the UI thread.
        Application.DoEvents()

        ' Apri DB
        '
        MyConnectionLocale = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' A failure here, for example an unreachable server, sets SwErrore. The query is then
            ' skipped and control goes to the MsgBox in the outer Else.
            MyConnectionLocale.Open()

        Catch ex As Exception
            SwErrore = True
            strErrore = ex.Message
        End Try

        If SwErrore = False Then

            ' Definisci query per gruppi
            '
            strSql = "Select NomeDominio, NomeUtente, dbo.FNIsGlobalAdmin(SIDOrganizzazione, NomeDominio, NomeUtente),"
            strSql &= "   dbo.FNIsAuthorizedGlobalAdmin(SIDOrganizzazione, NomeDominio, NomeUtente), AggiornamentoAutomatico,"
            strSql &= "   DataApprovazione, DataScadenzaApprovazione, DataBloccoApprovazione"
            strSql &= " from HardwareAmministratoriLocali"
            strSql &= " where SIDOrganizzazione = @SIDOrganizzazione"
            strSql &= "   and SIDHardware = @SIDHardware"

            ' Ordering by domain and then user fixes the order of the child nodes, because they
            ' are appended in the order the reader returns rows.
            strSql &= " order by NomeDominio, NomeUtente"

            ' Definisci comando per gruppi
            '
            mySqlCommandLocale = New SqlClient.SqlCommand(strSql, MyConnectionLocale)
            ' The parameters bind the GUID fields directly, so the SIDs never need to be formatted
            ' into the SQL text.
            mySqlCommandLocale.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            mySqlCommandLocale.Parameters.AddWithValue("@SIDHardware", SIDHardware)

            Try
                ' Leggi dati
                '
                MyDataReaderLocale = mySqlCommandLocale.ExecuteReader()

            Catch ex As Exception
                SwErrore = True
                strErrore = ex.Message
            End Try

            If SwErrore = False Then

                With MyDataReaderLocale

                    ' Leggi primo gruppo
                    If .HasRows Then

                        Do While (.Read() = True)

                            ' IdxCampo restarts at zero for each row and advances after every
                            ' read, which ties each variable to the column order of the SELECT.
                            IdxCampo = 0
                            ' The domain is trimmed and upper-cased, while the user is only
                            ' trimmed: " dom " and " Admin " become "DOM" and "Admin". These
                            ' normalized values go into the Tag and are later passed to the stored
                            ' procedures.
                            NomeDominio = UCase(Trim(.GetString(IdxCampo)))
                            IdxCampo += 1
                            NomeUtente = Trim(.GetString(IdxCampo))
                            IdxCampo += 1
                            IsGlobalAdmin = .GetBoolean(IdxCampo)
                            IdxCampo += 1
                            IsAuthorizedGlobalAdmin = .GetBoolean(IdxCampo)
                            IdxCampo += 1
                            ' Eliminato is loaded from the fifth column, AggiornamentoAutomatico.
                            ' It is the value that selects every _RILEVATO versus _NON_RILEVATO
                            ' type below.
                            Eliminato = .GetBoolean(IdxCampo)
                            IdxCampo += 1

                            Dim OggettoHardware As OggettoHardwareAmministratoreLocale

                            ' GetDateTime throws on a NULL column, so each date read is wrapped. A
                            ' missing approval date becomes Date.MinValue, the same value the
                            ' classification compares it against.
                            Try
                                DataApprovazione = .GetDateTime(IdxCampo)

                            Catch ex As Exception
                                DataApprovazione = Date.MinValue
                            End Try

                            IdxCampo += 1
                            Try
                                DataScadenzaApprovazione = .GetDateTime(IdxCampo)

                            Catch ex As Exception
                                ' A missing expiry becomes Date.MaxValue, the latest representable
                                ' date, rather than the MinValue used for the other two dates.
                                DataScadenzaApprovazione = Date.MaxValue
                            End Try

                            IdxCampo += 1
                            Try
                                DataDisapprovazione = .GetDateTime(IdxCampo)

                            Catch ex As Exception
                                ' A missing disapproval date becomes Date.MinValue, so the first
                                ' test below compares Date.MinValue against Date.MinValue itself.
                                DataDisapprovazione = Date.MinValue
                            End Try

                            If NomeDominio = "" Then
                                DescrizioneNodo = NomeUtente

                            Else
                                DescrizioneNodo = NomeDominio & "\" & NomeUtente

                            End If

                            ' Definizione stato 
                            StringaNonAutorizzato = ""
                            ' Classification order: the disapproval date is tested first and
                            ' overrides everything else. Only when that test fails do the
                            ' global-admin flag, the authorized-global flag, the approval date and
                            ' the expiry against Today come into play. Each final choice then
                            ' splits on Eliminato. A positive result from ComparazioneEsattaDate
                            ' is the test used for every date in this method.
                            If LogiXSP.ComparazioneEsattaDate(DataDisapprovazione, Date.MinValue) > 0 Then
                                StringaNonAutorizzato = My.Resources.NON_AUTORIZZATO
                                ' Disapproved rows get the GLOBALE_..._DISAPPROVATO types when
                                ' FNIsGlobalAdmin returned True, and the LOCALE_NON_AUTORIZZATO
                                ' types otherwise. IsAuthorizedGlobalAdmin is not consulted in
                                ' this branch.
                                If IsGlobalAdmin Then
                                    If Eliminato Then
                                        TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_RILEVATO
                                    Else
                                        TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_NON_RILEVATO
                                    End If
                                Else
                                    If Eliminato Then
                                        TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_RILEVATO
                                    Else
                                        TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_NON_RILEVATO
                                    End If
                                End If

                                OggettoHardware = New OggettoHardwareAmministratoreLocale(TipoAmministratore, SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente)

                            Else

                                ' Without a disapproval, a global admin confirmed by
                                ' FNIsAuthorizedGlobalAdmin is authorized regardless of dates.
                                ' Otherwise it goes through the same approval-and-expiry test as a
                                ' local admin, but failures map to GLOBALE_SCADUTO types.
                                If IsGlobalAdmin Then

                                    ' Globale
                                    '
                                    If IsAuthorizedGlobalAdmin Then
                                        If Eliminato Then
                                            TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_RILEVATO
                                        Else
                                            TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO
                                        End If

                                    Else

                                        ' Local authorization needs both conditions: an approval
                                        ' date that compares positive against Date.MinValue, and
                                        ' an expiry that compares positive against Today.
                                        If LogiXSP.ComparazioneEsattaDate(DataApprovazione, Date.MinValue) > 0 Then

                                            ' Example: a global admin that is not globally
                                            ' authorized, has an approval date and has Eliminato
                                            ' True. With a positive expiry comparison it becomes
                                            ' AMMINISTRATORE_LOCALE_AUTORIZZATO_RILEVATO with no
                                            ' suffix. The same row with a non-positive comparison
                                            ' becomes
                                            ' AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_RILEVATO,
                                            ' labelled with NON_AUTORIZZATO.
                                            If LogiXSP.ComparazioneEsattaDate(DataScadenzaApprovazione, Today) > 0 Then

                                                If Eliminato Then
                                                    TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_RILEVATO
                                                Else
                                                    TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_NON_RILEVATO
                                                End If

                                            Else
                                                StringaNonAutorizzato = My.Resources.NON_AUTORIZZATO
                                                If Eliminato Then
                                                    TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_RILEVATO
                                                Else
                                                    TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO
                                                End If
                                            End If

                                        Else
                                            StringaNonAutorizzato = My.Resources.NON_AUTORIZZATO
                                            If Eliminato Then
                                                TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_RILEVATO
                                            Else
                                                TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO
                                            End If

                                        End If

                                    End If

                                Else

                                    ' For non-global rows, the same two date tests choose between
                                    ' LOCALE_AUTORIZZATO and LOCALE_SCADUTO. A row whose approval
                                    ' date fails its test is handled exactly like an expired one,
                                    ' suffix included.
                                    If LogiXSP.ComparazioneEsattaDate(DataApprovazione, Date.MinValue) > 0 Then

                                        If LogiXSP.ComparazioneEsattaDate(DataScadenzaApprovazione, Today) > 0 Then

                                            If Eliminato Then
                                                TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_RILEVATO
                                            Else
                                                TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_NON_RILEVATO
                                            End If

                                        Else
                                            StringaNonAutorizzato = My.Resources.NON_AUTORIZZATO
                                            If Eliminato Then
                                                TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_SCADUTO_RILEVATO
                                            Else
                                                TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_SCADUTO_NON_RILEVATO
                                            End If
                                        End If

                                    Else
                                        StringaNonAutorizzato = My.Resources.NON_AUTORIZZATO
                                        If Eliminato Then
                                            TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_SCADUTO_RILEVATO
                                        Else
                                            TipoAmministratore = TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_SCADUTO_NON_RILEVATO
                                        End If

                                    End If

                                End If

                            End If

                            ' The Tag object carries the type, both SIDs and the normalized domain
                            ' and user. Every context-menu action and properties dialog reads its
                            ' data from here, not from the label text.
                            OggettoHardware = New OggettoHardwareAmministratoreLocale(TipoAmministratore, SIDOrganizzazione, SIDHardware, NomeDominio, NomeUtente)

                            ' A non-blank suffix is appended in parentheses, for example DOM\admin
                            ' followed by the NON_AUTORIZZATO resource text in brackets.
                            ' Authorized rows show the bare name.
                            If Trim(StringaNonAutorizzato) <> "" Then
                                NodoTreeViewScleroLog = NodoTreeView.Nodes.Add(DescrizioneNodo & " (" & StringaNonAutorizzato & ")")
                            Else
                                NodoTreeViewScleroLog = NodoTreeView.Nodes.Add(DescrizioneNodo)
                            End If

                            NodoTreeViewScleroLog.Tag = OggettoHardware

                            ' Expanding after each append keeps the root open, so all children
                            ' stay visible as they are added.
                            NodoTreeView.Expand()

                            ' Icona per il gruppo
                            '
                            Select Case TipoAmministratore
                                ' Icons are chosen by type, with the normal and selected indices
                                ' always set to the same image. IndexOfKey returns -1 for a key
                                ' that is not in the list. Several types share an image: expired
                                ' and disapproved local rows use the LOCALE_..._NON_AUTORIZZATO
                                ' icons. The ESPLICITAMENTE icons appear only for the four
                                ' disapproval types chosen in the first branch above. The RILEVATO
                                ' or NON_RILEVATO part of each key follows Eliminato.
                                Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_RILEVATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE)

                                Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_NON_RILEVATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE)

                                Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_RILEVATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_AUTORIZZATO)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_AUTORIZZATO)

                                Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_AUTORIZZATO)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_AUTORIZZATO)

                                Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_AUTORIZZATO_RILEVATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_AUTORIZZATO)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_AUTORIZZATO)

                                Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_AUTORIZZATO_NON_RILEVATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_AUTORIZZATO)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_AUTORIZZATO)

                                ' An expired global admin gets the global "non autorizzato" icons,
                                ' which keeps it visually distinct from expired local admins that
                                ' use the local ones.
                                Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_RILEVATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO)

                                Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO)

                                Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_RILEVATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE)

                                Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_NON_RILEVATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE)

                                Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_RILEVATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_AUTORIZZATO)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_AUTORIZZATO)

                                Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_NON_RILEVATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_AUTORIZZATO)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_AUTORIZZATO)

                                Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_DISAPPROVATO_RILEVATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO)

                                Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_DISAPPROVATO_NON_RILEVATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO)

                                Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_SCADUTO_RILEVATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO)

                                Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_SCADUTO_NON_RILEVATO
                                    NodoTreeViewScleroLog.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO)
                                    NodoTreeViewScleroLog.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO)
                            End Select

                        Loop

                    End If

                End With

            Else

                ' Reached when ExecuteReader failed. The connection opened above is still closed
                ' just below.
                MsgBox(strErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            ' Closed only on the path where Open succeeded. The reader shares this connection and
            ' is not read after this point.
            MyConnectionLocale.Close()

        Else
            ' Open failed, so nothing was added beyond the root node.
            MsgBox(strErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' True only when both Open and ExecuteReader succeeded. Date read failures inside the loop
        ' are caught, so they do not change the result.
        Return Not (SwErrore)

    End Function

    Private Sub TreeViewAlberoAmministratori_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewAlberoAmministratori.AfterSelect
    End Sub

    ''' <summary>
    ''' Rebuilds the context-menu state on every mouse press. First every action except Nuovo is
    ''' disabled. Then a right-click selects the node under the pointer and, for administrator rows,
    ''' shows and enables items according to TipoAmministratore. The explicit selection matters
    ''' because the menu handlers act on SelectedNode, which a right-click alone does not change in
    ''' a TreeView.
    ''' </summary>
    Private Sub TreeViewAlberoAmministratori_MouseDown(sender As Object, e As MouseEventArgs) Handles TreeViewAlberoAmministratori.MouseDown

        Dim punto As New Point()

        Dim newTreeNode As New System.Windows.Forms.TreeNode()

        Dim OggettoHardware As OggettoHardwareAmministratoreLocale

        MenuStripNuovo.Enabled = True
        MenuStripApprovaLocalmente.Enabled = False
        MenuStripRimuoviApprovazione.Enabled = False
        MenuStripDisapprovaLocalmente.Enabled = False
        MenuStripRimuoviDisapprovazione.Enabled = False
        MenuStripElimina.Enabled = False
        MenuStripProprietà.Enabled = False

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            'fa in modo che il nodo selezionato sia solo quello sotto il mouse
            punto.X = e.X
            punto.Y = e.Y
            ' GetNodeAt takes client coordinates, which MouseEventArgs already supplies. Pressing
            ' on empty space returns Nothing, which leaves the selection and the disabled items as
            ' they are.
            newTreeNode = TreeViewAlberoAmministratori.GetNodeAt(punto)
            If Not (newTreeNode Is Nothing) Then
                TreeViewAlberoAmministratori.SelectedNode = newTreeNode

                ' The root node's Tag is Nothing, so it takes the Else branch below, and only
                ' Nuovo stays enabled for it.
                OggettoHardware = newTreeNode.Tag

                If Not (OggettoHardware Is Nothing) Then

                    ' Visible decides which approval items appear, and Enabled matches it for
                    ' those items. Elimina and Proprietà are enabled in every case listed below,
                    ' while the four approval items vary by type.
                    Select Case OggettoHardware.TipoAmministratore

                        ' Disapproved global types offer RimuoviDisapprovazione and hide both
                        ' RimuoviApprovazione and DisapprovaLocalmente. The RILEVATO variant also
                        ' offers ApprovaLocalmente, while the NON_RILEVATO variant that follows
                        ' does not.
                        Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_RILEVATO     'Grigio scuro - non autorizzato
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = True
                            MenuStripRimuoviApprovazione.Visible = False
                            MenuStripDisapprovaLocalmente.Visible = False
                            MenuStripRimuoviDisapprovazione.Visible = True

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = True
                            MenuStripRimuoviApprovazione.Enabled = False
                            MenuStripDisapprovaLocalmente.Enabled = False
                            MenuStripRimuoviDisapprovazione.Enabled = True
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_NON_RILEVATO
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = False
                            MenuStripRimuoviApprovazione.Visible = False
                            MenuStripDisapprovaLocalmente.Visible = False
                            MenuStripRimuoviDisapprovazione.Visible = True

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = False
                            MenuStripRimuoviApprovazione.Enabled = False
                            MenuStripDisapprovaLocalmente.Enabled = False
                            MenuStripRimuoviDisapprovazione.Enabled = True
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        ' GLOBALE_AUTORIZZATO offers RimuoviApprovazione and DisapprovaLocalmente
                        ' but not ApprovaLocalmente. The two GLOBALE_SCADUTO_E_LOCALE_AUTORIZZATO
                        ' cases and both LOCALE_AUTORIZZATO cases below follow the same pattern.
                        Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = False
                            MenuStripRimuoviApprovazione.Visible = True
                            MenuStripDisapprovaLocalmente.Visible = True
                            MenuStripRimuoviDisapprovazione.Visible = False

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = False
                            MenuStripRimuoviApprovazione.Enabled = True
                            MenuStripDisapprovaLocalmente.Enabled = True
                            MenuStripRimuoviDisapprovazione.Enabled = False
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_AUTORIZZATO_RILEVATO
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = False
                            MenuStripRimuoviApprovazione.Visible = True
                            MenuStripDisapprovaLocalmente.Visible = True
                            MenuStripRimuoviDisapprovazione.Visible = False

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = False
                            MenuStripRimuoviApprovazione.Enabled = True
                            MenuStripDisapprovaLocalmente.Enabled = True
                            MenuStripRimuoviDisapprovazione.Enabled = False
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_AUTORIZZATO_NON_RILEVATO
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = False
                            MenuStripRimuoviApprovazione.Visible = True
                            MenuStripDisapprovaLocalmente.Visible = True
                            MenuStripRimuoviDisapprovazione.Visible = False

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = False
                            MenuStripRimuoviApprovazione.Enabled = True
                            MenuStripDisapprovaLocalmente.Enabled = True
                            MenuStripRimuoviDisapprovazione.Enabled = False
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        ' An expired global admin hides the approval submenu and all four of its
                        ' items, leaving Nuovo, Elimina and Proprietà as the only actions.
                        Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO
                            MenuStripApprovazione.Visible = False
                            MenuStripApprovaLocalmente.Visible = False
                            MenuStripRimuoviApprovazione.Visible = False
                            MenuStripDisapprovaLocalmente.Visible = False
                            MenuStripRimuoviDisapprovazione.Visible = False

                            MenuStripApprovazione.Enabled = False
                            MenuStripApprovaLocalmente.Enabled = False
                            MenuStripRimuoviApprovazione.Enabled = False
                            MenuStripDisapprovaLocalmente.Enabled = False
                            MenuStripRimuoviDisapprovazione.Enabled = False
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        ' This type offers ApprovaLocalmente and DisapprovaLocalmente with both
                        ' removal items hidden. So do GLOBALE_SCADUTO_E_LOCALE_RILEVATO, both
                        ' LOCALE_DISAPPROVATO types and both LOCALE_SCADUTO types.
                        Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_RILEVATO
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = True
                            MenuStripRimuoviApprovazione.Visible = False
                            MenuStripDisapprovaLocalmente.Visible = True
                            MenuStripRimuoviDisapprovazione.Visible = False

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = True
                            MenuStripRimuoviApprovazione.Enabled = False
                            MenuStripDisapprovaLocalmente.Enabled = True
                            MenuStripRimuoviDisapprovazione.Enabled = False
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        Case TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_RILEVATO
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = True
                            MenuStripRimuoviApprovazione.Visible = False
                            MenuStripDisapprovaLocalmente.Visible = True
                            MenuStripRimuoviDisapprovazione.Visible = False

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = True
                            MenuStripRimuoviApprovazione.Enabled = False
                            MenuStripDisapprovaLocalmente.Enabled = True
                            MenuStripRimuoviDisapprovazione.Enabled = False
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_NON_RILEVATO
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = False
                            MenuStripRimuoviApprovazione.Visible = True
                            MenuStripDisapprovaLocalmente.Visible = True
                            MenuStripRimuoviDisapprovazione.Visible = False

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = False
                            MenuStripRimuoviApprovazione.Enabled = True
                            MenuStripDisapprovaLocalmente.Enabled = True
                            MenuStripRimuoviDisapprovazione.Enabled = False
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_DISAPPROVATO_RILEVATO
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = True
                            MenuStripRimuoviApprovazione.Visible = False
                            MenuStripDisapprovaLocalmente.Visible = True
                            MenuStripRimuoviDisapprovazione.Visible = False

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = True
                            MenuStripRimuoviApprovazione.Enabled = False
                            MenuStripDisapprovaLocalmente.Enabled = True
                            MenuStripRimuoviDisapprovazione.Enabled = False
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_DISAPPROVATO_NON_RILEVATO
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = True
                            MenuStripRimuoviApprovazione.Visible = False
                            MenuStripDisapprovaLocalmente.Visible = True
                            MenuStripRimuoviDisapprovazione.Visible = False

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = True
                            MenuStripRimuoviApprovazione.Enabled = False
                            MenuStripDisapprovaLocalmente.Enabled = True
                            MenuStripRimuoviDisapprovazione.Enabled = False
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_SCADUTO_NON_RILEVATO
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = True
                            MenuStripRimuoviApprovazione.Visible = False
                            MenuStripDisapprovaLocalmente.Visible = True
                            MenuStripRimuoviDisapprovazione.Visible = False

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = True
                            MenuStripRimuoviApprovazione.Enabled = False
                            MenuStripDisapprovaLocalmente.Enabled = True
                            MenuStripRimuoviDisapprovazione.Enabled = False
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        ' Locally unauthorized types offer ApprovaLocalmente and
                        ' RimuoviDisapprovazione, and hide RimuoviApprovazione and
                        ' DisapprovaLocalmente.
                        Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_NON_RILEVATO
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = True
                            MenuStripRimuoviApprovazione.Visible = False
                            MenuStripDisapprovaLocalmente.Visible = False
                            MenuStripRimuoviDisapprovazione.Visible = True

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = True
                            MenuStripRimuoviApprovazione.Enabled = False
                            MenuStripDisapprovaLocalmente.Enabled = False
                            MenuStripRimuoviDisapprovazione.Enabled = True
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_RILEVATO
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = False
                            MenuStripRimuoviApprovazione.Visible = True
                            MenuStripDisapprovaLocalmente.Visible = True
                            MenuStripRimuoviDisapprovazione.Visible = False

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = False
                            MenuStripRimuoviApprovazione.Enabled = True
                            MenuStripDisapprovaLocalmente.Enabled = True
                            MenuStripRimuoviDisapprovazione.Enabled = False
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_SCADUTO_RILEVATO
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = True
                            MenuStripRimuoviApprovazione.Visible = False
                            MenuStripDisapprovaLocalmente.Visible = True
                            MenuStripRimuoviDisapprovazione.Visible = False

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = True
                            MenuStripRimuoviApprovazione.Enabled = False
                            MenuStripDisapprovaLocalmente.Enabled = True
                            MenuStripRimuoviDisapprovazione.Enabled = False
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                        Case TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_RILEVATO
                            MenuStripApprovazione.Visible = True
                            MenuStripApprovaLocalmente.Visible = True
                            MenuStripRimuoviApprovazione.Visible = False
                            MenuStripDisapprovaLocalmente.Visible = False
                            MenuStripRimuoviDisapprovazione.Visible = True

                            MenuStripApprovazione.Enabled = True
                            MenuStripApprovaLocalmente.Enabled = True
                            MenuStripRimuoviApprovazione.Enabled = False
                            MenuStripDisapprovaLocalmente.Enabled = False
                            MenuStripRimuoviDisapprovazione.Enabled = True
                            MenuStripElimina.Enabled = True
                            MenuStripProprietà.Enabled = True

                    End Select

                Else

                    ' Root node or any other untagged node: the approval submenu, Elimina and
                    ' Proprietà are disabled, leaving only Nuovo usable.
                    MenuStripApprovazione.Enabled = False
                    MenuStripElimina.Enabled = False
                    MenuStripProprietà.Enabled = False

                End If


            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the approval dialog with blank domain and user for a new entry. A True result triggers
    ''' a full reload, which clears the tree first because CaricaAmministratori always appends a new
    ''' root.
    ''' </summary>
    Private Sub MenuStripNuovo_Click(sender As Object, e As EventArgs) Handles MenuStripNuovo.Click

        Dim FormElenco As New FormAmministratoreApprovaNuovo

        If FormElenco.ShowDialogConDati(False, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, "", "") Then
            TreeViewAlberoAmministratori.Nodes.Clear()
            CaricaAmministratori()
        End If

    End Sub

    Private Sub MenuStripApprovaLocalmente_Click(sender As Object, e As EventArgs) Handles MenuStripApprovaLocalmente.Click

        Dim newTreeNode As New System.Windows.Forms.TreeNode()
        Dim FormElenco As New FormAmministratoreApprovaNuovo

        ' Reads the Tag of the node selected by the last right-click. This depends on MouseDown
        ' having enabled this item only for tagged nodes, since the root's Tag is Nothing.
        Dim OggettoHardware As OggettoHardwareAmministratoreLocale = TreeViewAlberoAmministratori.SelectedNode.Tag

        ' The same approval dialog as Nuovo, pre-filled with the selected row's domain and user.
        ' On True the tree is cleared and reloaded.
        If FormElenco.ShowDialogConDati(False, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, OggettoHardware.NomeDominio, OggettoHardware.NomeUtente) Then
            TreeViewAlberoAmministratori.Nodes.Clear()
            CaricaAmministratori()
        End If

    End Sub

    Private Sub MenuStripDisapprovaLocalmente_Click(sender As Object, e As EventArgs) Handles MenuStripDisapprovaLocalmente.Click

        Dim newTreeNode As New System.Windows.Forms.TreeNode()
        Dim FormElenco As New FormAmministratoreDisapprova

        Dim OggettoHardware As OggettoHardwareAmministratoreLocale = TreeViewAlberoAmministratori.SelectedNode.Tag

        ' The disapproval dialog takes the same connection data and names. A True result reloads
        ' the tree so the row's new type, icon and suffix appear.
        If FormElenco.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware, OggettoHardware.NomeDominio, OggettoHardware.NomeUtente) Then
            TreeViewAlberoAmministratori.Nodes.Clear()
            CaricaAmministratori()
        End If

    End Sub

    Private Sub RimuoviApprovazionedisapprovazioneToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Deletes the row after confirmation through SPHardwareAmministratoreLocaleElimina, then
    ''' checks ErroreProcedura on the helper rather than a return value. On success only this node
    ''' is removed and no reload happens, so the other rows keep their current labels.
    ''' </summary>
    Private Sub MenuStripElimina_Click(sender As Object, e As EventArgs) Handles MenuStripElimina.Click

        Dim newTreeNode As New System.Windows.Forms.TreeNode()

        newTreeNode = TreeViewAlberoAmministratori.SelectedNode
        Dim OggettoHardware As OggettoHardwareAmministratoreLocale = newTreeNode.Tag

        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' The domain and user come from the Tag, that is, the upper-cased domain and trimmed
            ' user read in CaricaAmministratori.
            LogiXSP.SPHardwareAmministratoreLocaleElimina(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDHardware, OggettoHardware.NomeDominio, OggettoHardware.NomeUtente)

            If Not LogiXSP.ErroreProcedura Then

                MsgBox(My.Resources.L_oggetto_è_stato_eliminato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                newTreeNode.Remove()
            Else
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Picks the properties dialog from the Tag's IsGlobalAdmin and IsLocalAdmin. When both are
    ''' true, the user chooses through FormAmministratoreSceltaProprietà, and NESSUNA opens nothing.
    ''' When only IsLocalAdmin is true, the local dialog opens; in every other case the global one
    ''' does. The global dialog gets no hardware SID, while the local one also receives SIDHardware
    ''' and NomeNetBIOS.
    ''' </summary>
    Private Sub MenuStripProprietà_Click(sender As Object, e As EventArgs) Handles MenuStripProprietà.Click

        Dim newTreeNode As New System.Windows.Forms.TreeNode()

        Dim FormProprietàAmministratoreGlobale As FormProprietàAmministratoreGlobale
        Dim FormProprietàAmministratoreLocale As FormProprietàAmministratoreLocale

        Dim FormSceltaProprietàAmministratore As New FormAmministratoreSceltaProprietà

        Dim OggettoHardware As OggettoHardwareAmministratoreLocale

        ' Like the other menu handlers, it reads the SelectedNode.Tag set by CaricaAmministratori.
        ' It relies on MouseDown having enabled Proprietà only for such nodes.
        OggettoHardware = TreeViewAlberoAmministratori.SelectedNode.Tag

        If OggettoHardware.IsGlobalAdmin And OggettoHardware.IsLocalAdmin Then 'Se è globale e locale lancia scelta delle proprietà

            Select Case FormSceltaProprietàAmministratore.ShowDialogConDati()

                Case TipoProprietàDaVisualizzare.NESSUNA

                Case TipoProprietàDaVisualizzare.PROPRIETA_GLOBALI

                    FormProprietàAmministratoreGlobale = New FormProprietàAmministratoreGlobale
                    FormProprietàAmministratoreGlobale.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, OggettoHardware.SIDOrganizzazione, OggettoHardware.NomeDominio, OggettoHardware.NomeUtente)

                Case TipoProprietàDaVisualizzare.PROPRIETA_LOCALI

                    FormProprietàAmministratoreLocale = New FormProprietàAmministratoreLocale
                    FormProprietàAmministratoreLocale.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, OggettoHardware.SIDOrganizzazione, OggettoHardware.SIDHardware, NomeNetBIOS, OggettoHardware.NomeDominio, OggettoHardware.NomeUtente)

            End Select

        Else

            If OggettoHardware.IsLocalAdmin Then

                FormProprietàAmministratoreLocale = New FormProprietàAmministratoreLocale
                FormProprietàAmministratoreLocale.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, OggettoHardware.SIDOrganizzazione, OggettoHardware.SIDHardware, NomeNetBIOS, OggettoHardware.NomeDominio, OggettoHardware.NomeUtente)

            Else

                FormProprietàAmministratoreGlobale = New FormProprietàAmministratoreGlobale
                FormProprietàAmministratoreGlobale.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, OggettoHardware.SIDOrganizzazione, OggettoHardware.NomeDominio, OggettoHardware.NomeUtente)

            End If

        End If

    End Sub

    ''' <summary>
    ''' A double-click always opens the local properties dialog, whatever the row's global flags. It
    ''' does nothing for the untagged root.
    ''' </summary>
    Private Sub TreeViewAlberoAmministratori_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeViewAlberoAmministratori.NodeMouseDoubleClick

        Dim newTreeNode As New System.Windows.Forms.TreeNode()

        Dim FormProprietàAmministratoreLocale As New FormProprietàAmministratoreLocale()

        Dim OggettoHardware As OggettoHardwareAmministratoreLocale

        ' Acts only when the click point lies inside the node's Bounds, the label rectangle, so
        ' double-clicking the expand glyph or the empty part of the row opens nothing. Example:
        ' Bounds X=40 and Width=80 accept clicks with X from 40 to 120 inclusive.
        If e.Node.Bounds.X <= e.Location.X And e.Node.Bounds.X + e.Node.Bounds.Width >= e.Location.X And e.Node.Bounds.Y <= e.Location.Y And e.Node.Bounds.Y + e.Node.Bounds.Height >= e.Location.Y Then

            OggettoHardware = e.Node.Tag

            If OggettoHardware IsNot Nothing Then
                FormProprietàAmministratoreLocale.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, OggettoHardware.SIDOrganizzazione, OggettoHardware.SIDHardware, NomeNetBIOS, OggettoHardware.NomeDominio, OggettoHardware.NomeUtente)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Removes the approval after confirmation. If ErroreProcedura is False, the whole tree is
    ''' reloaded so the row's type is recomputed from the database.
    ''' </summary>
    Private Sub MenuStripRimuoviApprovazione_Click(sender As Object, e As EventArgs) Handles MenuStripRimuoviApprovazione.Click

        Dim newTreeNode As New System.Windows.Forms.TreeNode()

        Dim OggettoHardware As OggettoHardwareAmministratoreLocale = TreeViewAlberoAmministratori.SelectedNode.Tag

        If MsgBox(My.Resources.Confermi_la_rimozione_dell_approvazione_per_quest_oggetto, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' SPHardwareAmministratoreLocaleRimuoviApprovazioneEDisapprovazione serves both
            ' removal menu items. Only the confirmation text differs between them.
            LogiXSP.SPHardwareAmministratoreLocaleRimuoviApprovazioneEDisapprovazione(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDHardware, OggettoHardware.NomeDominio, OggettoHardware.NomeUtente)

            If Not LogiXSP.ErroreProcedura Then

                MsgBox(My.Resources.L_oggetto_è_stato_ripristinato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                TreeViewAlberoAmministratori.Nodes.Clear()
                CaricaAmministratori()

            Else
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same steps as MenuStripRimuoviApprovazione_Click but with the disapproval confirmation text.
    ''' Success is reported with the same ripristinato message before the reload.
    ''' </summary>
    Private Sub MenuStripRimuoviDisapprovazione_Click(sender As Object, e As EventArgs) Handles MenuStripRimuoviDisapprovazione.Click

        Dim newTreeNode As New System.Windows.Forms.TreeNode()

        Dim OggettoHardware As OggettoHardwareAmministratoreLocale = TreeViewAlberoAmministratori.SelectedNode.Tag

        If MsgBox(My.Resources.Confermi_la_rimozione_della_disapprovazione_per_quest_oggetto, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            LogiXSP.SPHardwareAmministratoreLocaleRimuoviApprovazioneEDisapprovazione(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDHardware, OggettoHardware.NomeDominio, OggettoHardware.NomeUtente)

            If Not LogiXSP.ErroreProcedura Then

                MsgBox(My.Resources.L_oggetto_è_stato_ripristinato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                TreeViewAlberoAmministratori.Nodes.Clear()
                CaricaAmministratori()

            Else
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Shows a new legend form modally on each click. It uses none of this form's data.
    ''' </summary>
    Private Sub ButtonLegenda_Click(sender As Object, e As EventArgs) Handles ButtonLegenda.Click

        Dim FormLegenda As New FormAlberoAmministratoriLocaliLegenda

        FormLegenda.ShowDialog()

    End Sub

End Class
