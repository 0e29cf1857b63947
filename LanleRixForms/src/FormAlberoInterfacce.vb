' Shows a modal dialog with a tree of one hardware item's network interfaces and their IP
' addresses, read from a SQL Server database, and lets the user add, edit and delete them from a
' context menu. ShowDialogConDati is the entry point: it stores the connection settings and the
' two identifiers, builds the tree through CaricaInterfacce, which calls
' CaricaInterfacceIndirizziIP once per interface node, and then blocks in ShowDialog. Every node
' carries a NodoAlberoInterfacce in its Tag, and the right-click handler and the menu handlers
' branch on its node type. Rows whose automatic-update flag is False are drawn bold with a manual
' suffix, and only those interfaces accept new IP addresses.
Imports System.Data.SqlClient

Imports LanleRix.ModuloFunzioni
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Public Class FormAlberoInterfacce

    ''' <summary>
    ''' Guards InizializzaControllo so that the server, database, timeout, helper objects and stored
    ''' window size are set only on the first ShowDialogConDati call for this form instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Server and database names kept from the first initialization; every query and
    ''' stored-procedure call made from the tree and the menus uses these, not the arguments of
    ''' later calls.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""
    ''' <summary>
    ''' Kept from the first initialization, used to build the SP helper and passed unchanged to the
    ''' property dialogs opened from the context menu.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short
    Private LogiXSP_internal As SP
    ''' <summary>
    ''' Holds the persisted window size: it is read into the form on the first initialization and
    ''' written back each time the dialog closes.
    ''' </summary>
    Private ChiaviRegistro_internal As ChiaviRegistro
    Private Icone_internal As LanleRix.IconeHardware.Icone

    ''' <summary>
    ''' Filter keys for both queries and for every call into SP and the property dialogs; unlike the
    ''' connection settings, these are replaced on each ShowDialogConDati call.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDHardware_internal As Guid
    Private DominioWorkgroup_internal As String = ""
    Private NomeNetBIOS_internal As String = ""

    ''' <summary>
    ''' Text of the root node, read from the database just before the tree is loaded.
    ''' </summary>
    Private StringaIdentificativo_internal As String
    '-----------------------------------------------------------------------------------------------------------------------
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Short)

        ' On a second call nothing below runs, so a different server, database or timeout passed
        ' later is ignored, and the window keeps its current size instead of rereading the stored
        ' one.
        If Not SwControlloInizializzato_internal Then                        'inizializza il controllo
            SwControlloInizializzato_internal = True
            '...........................................................................................................
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New SP(ConnectionTimeOut)
            ChiaviRegistro_internal = New ChiaviRegistro
            Icone_internal = New LanleRix.IconeHardware.Icone
            ' Restores the size saved when the dialog was last closed; see the write-back at the
            ' end of ShowDialogConDati.
            Me.Width = ChiaviRegistro_internal.FinestraListaInterfacceDiRete_Width
            Me.Height = ChiaviRegistro_internal.FinestraListaInterfacceDiRete_Height
            '...........................................................................................................
        End If
        '...............................................................................................................
    End Sub
    '--------------------------------------------------------------------------------------------------
    'Nome: ShowDialogConDati
    'Funzione: visualizza in modalità Modalità Finestra di Dialogo del controllo
    '--------------------------------------------------------------------------------------------------    
    Overloads Sub ShowDialogConDati(ByVal NomeServer As String, _
                                    ByVal NomeDataBase As String, _
                                    ByVal ConnectionTimeOut As Short, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDHardware As Guid)

        ' Must run first: CaricaInterfacce relies on the SP helper, the icon object and the stored
        ' server and database names that are set there.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Stored before loading because both queries and all context-menu actions filter on these
        ' fields; the root description just below is read using the arguments passed in, not the
        ' stored names.
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDHardware_internal = SIDHardware
        '...............................................................................................................
        'imposta la descrizione della macchina
        StringaIdentificativo_internal = LogiXSP_internal.LeggiDescrizioneHardwareEstesa(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)
        ' Clearing before loading prevents the root and interface nodes from being added a second
        ' time when the same form instance is shown again.
        TreeViewAlberoInterfacce.Nodes.Clear()
        '...............................................................................................................
        CaricaInterfacce()
        '...............................................................................................................
        ShowDialog()
        '...............................................................................................................
        ChiaviRegistro_internal.FinestraListaInterfacceDiRete_Width = Me.Width
        ' Together with the line above, persists the size the user left the window at; this runs
        ' only after ShowDialog has returned, that is, after the dialog has been closed.
        ChiaviRegistro_internal.FinestraListaInterfacceDiRete_Height = Me.Height
        '...............................................................................................................
    End Sub
    '---------------------------------------------------------------------------------------------------------------------
    Private Sub FormAlberoInterfacce_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '......................................................................................................................
        'globalizzazione della GUI
        GlobalizzaControlli()
        '......................................................................................................................
        'imposta la scelta di default
        ButtonChiudi.TabIndex = 0
        '.......................................................................................................................
    End Sub
    '--------------------------------------------------------------------------------------------------
    'Nome: GlobalizzaControlli
    'Funzione: Traduce i controlli di questo form
    '--------------------------------------------------------------------------------------------------
    Public Sub GlobalizzaControlli()

        ' The window title, menu captions and button text come from resources so the form follows
        ' the application's language; this is called from the Load handler before the form
        ' appears.
        Me.Text = My.Resources.Interfacce_di_rete

        'inizializza le stringhe del menu popup di edit
        MenuStripNuovo.Text = My.Resources.Nuovo
        MenuStripElimina.Text = My.Resources.Elimina
        MenuStripProprietà.Text = My.Resources.Proprietà
        '...............................................................................................................
        ButtonChiudi.Text = My.Resources.Chiudi
        '...............................................................................................................
    End Sub
    '--------------------------------------------------------------------------------------------------
    'Nome: ButtonChiudi_Click
    'Funzione: chiude il controllo
    '--------------------------------------------------------------------------------------------------
    Private Sub ButtonChiudi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        ' Closing ends the modal ShowDialog call, which lets ShowDialogConDati go on to save the
        ' window size.
        Me.Close()
    End Sub
    '--------------------------------------------------------------------------------------------------
    'Nome: CaricaInterfacce
    'Funzione: carica la lista delle interfacce
    'Ritorna: True se c'è TUTTO OK
    '--------------------------------------------------------------------------------------------------
    Public Function CaricaInterfacce() As Boolean

        ' Column ordinal for the reader, reset to 0 for each row and stepped in the same order as
        ' the columns in the SELECT. Reordering the SELECT list means reordering the reads below.
        Dim Contatore As Int32
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        Dim Reader As SqlDataReader = Nothing
        ' Set by any failure opening the connection or running the query; it chooses the message
        ' box and, negated, becomes the return value.
        Dim SwErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim Select_SQL As String = ""
        Dim MACAddress As String = ""
        '...............................................................................................................
        Dim DescrizioneInterfaccia As String = ""
        Dim SIDInterfaccia As Guid
        ' Read per row; False marks a manually entered interface, which is shown bold with the
        ' manual suffix and is the only kind that can receive new IP addresses.
        Dim SwAggiornamentoAutomatico As Boolean = False
        '...............................................................................................................
        TreeViewAlberoInterfacce.ImageList = Icone_internal.ImageListDinamica
        '...............................................................................................................
        Dim NodoRoot As TreeNode = TreeViewAlberoInterfacce.Nodes.Add(StringaIdentificativo_internal)
        '...............................................................................................................
        Dim NewNodo As TreeNode
        ' The root gets a node object with type ROOT, GUID_NULLO and empty strings, so a New
        ' issued on the root passes these empty values to the interface dialog.
        Dim MyNodo As NodoAlberoInterfacce
        MyNodo = New NodoAlberoInterfacce(TipoNodoAlberoInterfacce.ROOT, False, GUID_NULLO, "", "", "")
        NodoRoot.Tag = MyNodo
        ' The root icon is chosen by the Icone helper from the hardware item itself; the same code
        ' is computed twice, once for the normal image and once for the selected image.
        NodoRoot.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDHardware( _
                                                                      NomeServer_internal, _
                                                                      NomeDataBase_internal, _
                                                                      SIDOrganizzazione_internal, _
                                                                      SIDHardware_internal)
        NodoRoot.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDHardware( _
                                                                              NomeServer_internal, _
                                                                              NomeDataBase_internal, _
                                                                              SIDOrganizzazione_internal, _
                                                                              SIDHardware_internal)
        '...............................................................................................................
        'crea la connessione
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        '...............................................................................................................
        'apre la connessione
        Try
            ' A failure is caught and only recorded, so execution still reaches the shared cleanup
            ' at the end, where the connection is closed.
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        '...............................................................................................................
        If Not SwErrore Then 'se non ci sono stati problemi durante l'apertura della connessione
            '...........................................................................................................
            Select_SQL = "Select SIDInterfaccia, DescrizioneInterfaccia, MACAddress, AggiornamentoAutomatico"
            ' Parameter placeholders keep the two identifiers out of the SQL text; the ORDER BY on
            ' the description fixes the order of interface nodes under the root.
            Select_SQL &= " from HardwareInterfacce"
            Select_SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Select_SQL &= "   and SIDHardware = @SIDHardware"
            Select_SQL &= " order by DescrizioneInterfaccia"

            Comando = New SqlCommand(Select_SQL, Connessione)
            ' AddWithValue infers the parameter types from the Guid values passed in.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware_internal)

            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If Not SwErrore Then 'se non ci sono stati problemi durante l'esecuzione della query
                With Reader

                    ' With no rows, no children are added, but the root is still expanded after
                    ' the block.
                    If .HasRows Then
                        '...................................................................................................
                        While .Read
                            '...........................................................................................
                            Contatore = 0
                            ' Ordinal 0 is SIDInterfaccia, 1 the description, 2 the MAC address
                            ' and 3 the automatic-update flag, matching the SELECT order.
                            SIDInterfaccia = .GetGuid(Contatore)
                            '...........................................................................................
                            Contatore += 1
                            ' Trim strips padding around the stored text, so labels and Tag values
                            ' carry no leading or trailing blanks.
                            DescrizioneInterfaccia = Trim(.GetString(Contatore))
                            '...........................................................................................
                            Contatore += 1
                            MACAddress = Trim(.GetString(Contatore))
                            '...........................................................................................
                            Contatore += 1
                            SwAggiornamentoAutomatico = .GetBoolean(Contatore)
                            '...........................................................................................
                            If Not SwAggiornamentoAutomatico Then
                                ' A manual row is added empty, given a bold copy of the tree's
                                ' font, then labelled. For example, description "Ethernet" and MAC
                                ' "AA" give "Ethernet (MAC: AA) (" plus the MANUALE resource text
                                ' plus ")".
                                NewNodo = NodoRoot.Nodes.Add("")
                                NewNodo.NodeFont = New System.Drawing.Font( _
                                                      TreeViewAlberoInterfacce.Font, _
                                                      TreeViewAlberoInterfacce.Font.Style Or System.Drawing.FontStyle.Bold _
                                                      )
                                NewNodo.Text = DescrizioneInterfaccia & " (MAC: " & MACAddress & ") (" & My.Resources.MANUALE & ")"
                            Else
                                ' An automatic row keeps the tree's own font and has no suffix;
                                ' the same values give "Ethernet (MAC: AA)".
                                NewNodo = NodoRoot.Nodes.Add(DescrizioneInterfaccia & " (MAC: " & MACAddress & ")")
                            End If
                            '...........................................................................................
                            MyNodo = New NodoAlberoInterfacce(TipoNodoAlberoInterfacce.INTERFACCIA, _
                                                              SwAggiornamentoAutomatico, _
                                                              SIDInterfaccia, _
                                                              DescrizioneInterfaccia, _
                                                              MACAddress, _
                                                              "")
                            '...........................................................................................
                            NewNodo.Tag = MyNodo

                            ' Node images are looked up by key in the dynamic image list;
                            ' IndexOfKey returns -1 when the key is absent. The interface Tag set
                            ' just above carries an empty IP address.
                            NewNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SCHEDA_DI_RETE)
                            ' The IP load that follows opens a second connection of its own while
                            ' this reader is still open on the first, costing one extra round trip
                            ' per interface row.
                            NewNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SCHEDA_DI_RETE)
                            '...........................................................................................
                            'carica gli indirizzi IP dell'interfaccia
                            CaricaInterfacceIndirizziIP(NewNodo)
                        End While
                    End If
                End With
                '...................................................................................................
                NodoRoot.Expand()
            Else

                ' The query failed: the error is shown and the tree keeps only the root node.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If
        Else

            ' The connection could not be opened: the same message box appears, and the root node
            ' already added stays in the tree with no children.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        ' Reader is still Nothing when opening or executing failed, hence the check; it is closed
        ' before its connection.
        If Reader IsNot Nothing Then Reader.Close()
        Connessione.Close()

        ' True only when both the open and the query succeeded; the callers in this form ignore
        ' the value.
        Return Not SwErrore
    End Function
    '--------------------------------------------------------------------------------------------------
    'Nome: CaricaInterfacceIndirizziIP
    'Funzione: legge tutti gli indirizzi IP associati all'interfaccia
    'Ritorna: True se c'è TUTTO OK
    '--------------------------------------------------------------------------------------------------
    Public Function CaricaInterfacceIndirizziIP(ByVal NodoInterfaccia As TreeNode) As Boolean

        ' Ordinal counter used as in CaricaInterfacce: 0 is the address and 1 the automatic-update
        ' flag.
        Dim Contatore As Int32
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand

        Dim Reader As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim Select_SQL As String = ""
        Dim IndirizzoIP As String = ""
        '...............................................................................................................
        Dim SwAggiornamentoAutomatico As Boolean = False
        '...............................................................................................................
        Dim Myinterfaccia As NodoAlberoInterfacce
        '...............................................................................................................
        'crea la connessione
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        '...............................................................................................................
        Dim NewNodo As TreeNode
        Dim MyNodoIndirizzoIP As NodoAlberoInterfacce
        'carica tutti gli indirizzi IP associati all'interfaccia
        Myinterfaccia = NodoInterfaccia.Tag
        ' Clearing the children first makes this method a refresh as well as a first load;
        ' MenuStripNuovo_Click uses it that way after adding an address.
        NodoInterfaccia.Nodes.Clear()
        '...............................................................................................................
        'apre la connessione
        Try
            ' Same pattern as in CaricaInterfacce: a failure is recorded, and the connection is
            ' still closed at the end.
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        '...............................................................................................................
        If Not SwErrore Then 'se non ci sono stati problemi durante l'apertura della connessione
            '...........................................................................................................
            Select_SQL = "Select IndirizzoIP, AggiornamentoAutomatico"
            ' There is no ORDER BY, so addresses appear in whatever order the server returns them.
            Select_SQL &= " from HardwareInterfacceIndirizziIP"
            Select_SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Select_SQL &= "   and SIDHardware = @SIDHardware"
            Select_SQL &= "   and SIDInterfaccia = @SIDInterfaccia"

            Comando = New SqlCommand(Select_SQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware_internal)
            ' The third filter value is taken from the parent interface node, not from a form
            ' field.
            Comando.Parameters.AddWithValue("@SIDInterfaccia", Myinterfaccia.SIDInterfaccia)

            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If Not SwErrore Then 'se non ci sono stati problemi durante l'esecuzione della query
                With Reader

                    If .HasRows Then
                        '...................................................................................................
                        While .Read
                            '...........................................................................................
                            Contatore = 0
                            IndirizzoIP = Trim(.GetString(Contatore))
                            '...........................................................................................
                            Contatore += 1
                            SwAggiornamentoAutomatico = .GetBoolean(Contatore)
                            '...........................................................................................
                            If Not SwAggiornamentoAutomatico Then
                                NewNodo = NodoInterfaccia.Nodes.Add("")
                                NewNodo.NodeFont = New System.Drawing.Font( _
                                                      TreeViewAlberoInterfacce.Font, _
                                                      TreeViewAlberoInterfacce.Font.Style Or System.Drawing.FontStyle.Bold _
                                                      )
                                NewNodo.Text = IndirizzoIP & " (" & My.Resources.MANUALE & ")"
                            Else
                                NewNodo = NodoInterfaccia.Nodes.Add(IndirizzoIP)
                            End If
                            '...........................................................................................
                            MyNodoIndirizzoIP = New NodoAlberoInterfacce(TipoNodoAlberoInterfacce.INDIRIZZO_IP, _
                                                                         SwAggiornamentoAutomatico, _
                                                                         Myinterfaccia.SIDInterfaccia, _
                                                                         "", _
                                                                         "", _
                                                                         IndirizzoIP)
                            ' The IP node reuses the parent's SIDInterfaccia and leaves the
                            ' description and MAC empty; delete and properties read SIDInterfaccia
                            ' and IndirizzoIP from this Tag.
                            NewNodo.Tag = MyNodoIndirizzoIP
                            '...........................................................................................
                            NewNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                            ' IP nodes use the image keyed IMMAGINE_LOG. After the loop, the
                            ' parent interface is expanded only if at least one address was read.
                            NewNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                            '...........................................................................................
                        End While
                        '...................................................................................................
                        NodoInterfaccia.Expand()
                    End If
                End With
            Else

                ' The query failed: the error is shown and the interface keeps no children, since
                ' they were cleared above.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If
        Else

            ' The connection failed: the message is shown, and the interface's old children are
            ' already gone.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        ' Same cleanup as in CaricaInterfacce: Reader is Nothing if opening or executing failed.
        If Reader IsNot Nothing Then Reader.Close()
        Connessione.Close()

        ' The callers in this form ignore this result.
        Return Not SwErrore
    End Function
    '--------------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    '   GESTIONE MENU CONTEXT
    '----------------------------------------------------------------------------------------------
    Private Sub MenuStripNuovo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
    MenuStripNuovo.Click
        '..............................................................................................................
        Dim NodoPadre As New TreeNode
        ' The right-click handler makes the clicked node the selected one, so SelectedNode here is
        ' the node the menu was opened on, and its Tag decides what gets created.
        NodoPadre = TreeViewAlberoInterfacce.SelectedNode
        Dim MyNodo As NodoAlberoInterfacce
        MyNodo = NodoPadre.Tag

        Select Case MyNodo.TipoNodoAlbero
            Case TipoNodoAlberoInterfacce.ROOT
                '.......................................................................................................
                Dim FormInterfacciaProprietà As New FormInterfacciaProprietà
                ' Opened with True as the first argument here and False in
                ' MenuStripProprietà_Click, and with the root's empty interface values. The whole
                ' tree is rebuilt only when the dialog returns True.
                If FormInterfacciaProprietà.ShowDialogConDati(True, _
                                                              False, _
                                                              NomeServer_internal, _
                                                              NomeDataBase_internal, _
                                                              ConnectionTimeOut_internal, _
                                                              SIDOrganizzazione_internal, _
                                                              SIDHardware_internal, _
                                                              MyNodo.SIDInterfaccia, _
                                                              MyNodo.DescrizioneInterfaccia, _
                                                              MyNodo.MACAddress) Then
                    '...................................................................................................
                    'ricarica l'albero
                    TreeViewAlberoInterfacce.Nodes.Clear()
                    ' A full reload, rather than adding one node, puts the new interface in its
                    ' sorted position with its addresses loaded.
                    CaricaInterfacce()
                    '...................................................................................................
                End If
                '.......................................................................................................
            Case TipoNodoAlberoInterfacce.INTERFACCIA
                '.......................................................................................................
                'crea un indirizzo IP
                Dim FormIndirizzoIPProprietà As New FormIndirizzoIPProprietà
                ' Reachable only for manual interfaces, because the right-click handler disables
                ' New on automatic ones. The Tag's IndirizzoIP is empty here, and the return value
                ' is not checked, so the children are reloaded whether or not anything was saved.
                FormIndirizzoIPProprietà.ShowDialogConDati(True, _
                                                           MyNodo.SwAggiornamentoAutomatico, _
                                                           NomeServer_internal, _
                                                           NomeDataBase_internal, _
                                                           ConnectionTimeOut_internal, _
                                                           SIDOrganizzazione_internal, _
                                                           SIDHardware_internal, _
                                                           MyNodo.SIDInterfaccia, _
                                                           MyNodo.IndirizzoIP)
                '.......................................................................................................
                'ricarica gli indirizzi IP dell'interfaccia
                CaricaInterfacceIndirizziIP(NodoPadre)
                '.......................................................................................................
        End Select

        '..............................................................................................................
    End Sub

    Private Sub MenuStripElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripElimina.Click
        '..............................................................................................................
        Dim Nodo As New TreeNode
        ' Delete acts on the node chosen by the right click. The root has no case below because
        ' the right-click handler disables Delete there.
        Nodo = TreeViewAlberoInterfacce.SelectedNode
        Dim MyNodo As NodoAlberoInterfacce
        MyNodo = Nodo.Tag

        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_oggetto, _
                  MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                  My.Resources.Attenzione) = MsgBoxResult.Yes Then
            '..........................................................................................................
            'elimina l'oggetto
            Select Case MyNodo.TipoNodoAlbero
                Case TipoNodoAlberoInterfacce.INTERFACCIA

                    ' The outcome of the stored-procedure call is read afterwards from
                    ' ErroreProcedura and DescrizioneErrore, not from a return value.
                    LogiXSP_internal.SPHardwareInterfacciaElimina(NomeServer_internal, NomeDataBase_internal, False, _
                                                         SIDOrganizzazione_internal, _
                                                         SIDHardware_internal, _
                                                         MyNodo.SIDInterfaccia)

                    ' The node is removed only on success, so the tree matches the database;
                    ' removing an interface node also drops its IP child nodes from the tree.
                    If Not LogiXSP_internal.ErroreProcedura Then
                        'rimuove l'oggetto dalla TreeView
                        Nodo.Remove()
                        MsgBox(My.Resources.L_oggetto_è_stato_eliminato_correttamente, _
                               MsgBoxStyle.Information, _
                               My.Resources.Attenzione)
                        '..................................................................................................
                    Else

                        ' The OK/Cancel buttons make no difference here: the result is not read,
                        ' and the node stays in the tree.
                        MsgBox(LogiXSP_internal.DescrizioneErrore, _
                               MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, _
                               My.Resources.Attenzione)

                    End If

                Case TipoNodoAlberoInterfacce.INDIRIZZO_IP

                    ' An address is identified by the interface ID together with the address text
                    ' stored in the node's Tag.
                    LogiXSP_internal.SPHardwareInterfacciaIndirizzoIPElimina(NomeServer_internal, NomeDataBase_internal, False, _
                                                                    SIDOrganizzazione_internal, _
                                                                    SIDHardware_internal, _
                                                                    MyNodo.SIDInterfaccia, _
                                                                    MyNodo.IndirizzoIP)

                    ' As with interfaces, the tree changes only when the procedure reports no
                    ' error.
                    If Not LogiXSP_internal.ErroreProcedura Then
                        'rimuove l'oggetto dalla TreeView
                        Nodo.Remove()
                        MsgBox(My.Resources.L_oggetto_è_stato_eliminato_correttamente, _
                               MsgBoxStyle.Information, _
                               My.Resources.Attenzione)
                        '..................................................................................................
                    Else

                        MsgBox(LogiXSP_internal.DescrizioneErrore, _
                               MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, _
                               My.Resources.Attenzione)

                    End If
            End Select
            '..........................................................................................................
        End If

        '..............................................................................................................
    End Sub
    '-----------------------------------------------------------------------------------------------------------
    Private Sub MenuStripProprietà_Click(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) Handles MenuStripProprietà.Click


        Dim NodoPadre As New TreeNode
        Dim MyNodo As NodoAlberoInterfacce
        Dim DescrizioneInterfaccia As String = ""
        Dim MACAddress As String = ""
        Dim IndirizzoIP As String = ""

        ' Same selection rule as in the other menu handlers. The root has no case below, and the
        ' right-click handler disables Properties on it.
        NodoPadre = TreeViewAlberoInterfacce.SelectedNode
        MyNodo = NodoPadre.Tag

        Select Case MyNodo.TipoNodoAlbero
            Case TipoNodoAlberoInterfacce.INTERFACCIA
                '.......................................................................................................
                Dim FormInterfacciaProprietà As New FormInterfacciaProprietà
                ' The edit starts from the values stored in the node's Tag, and these locals then
                ' build the new label. The Tag is rebuilt from them when the edit is confirmed.
                DescrizioneInterfaccia = MyNodo.DescrizioneInterfaccia
                MACAddress = MyNodo.MACAddress
                ' Opened with False as the first argument and the interface's current automatic
                ' flag; the label and Tag change only if the dialog returns True.
                If FormInterfacciaProprietà.ShowDialogConDati(False, _
                                                              MyNodo.SwAggiornamentoAutomatico, _
                                                              NomeServer_internal, _
                                                              NomeDataBase_internal, _
                                                              ConnectionTimeOut_internal, _
                                                              SIDOrganizzazione_internal, _
                                                              SIDHardware_internal, _
                                                              MyNodo.SIDInterfaccia, _
                                                              DescrizioneInterfaccia, _
                                                              MACAddress) Then
                    '...................................................................................................
                    If Not MyNodo.SwAggiornamentoAutomatico Then
                        ' Only manual nodes get a new label; an automatic node keeps its old text
                        ' even though its Tag is rebuilt from the edited values.
                        NodoPadre.Text = DescrizioneInterfaccia & " (MAC: " & MACAddress & ") (" & My.Resources.MANUALE & ")"
                    End If
                    ' A new Tag object replaces the old one, carrying over the type, flag,
                    ' SIDInterfaccia and IndirizzoIP and taking the edited description and MAC.
                    NodoPadre.Tag = New NodoAlberoInterfacce(TipoNodoAlberoInterfacce.INTERFACCIA, _
                                                             MyNodo.SwAggiornamentoAutomatico, _
                                                             MyNodo.SIDInterfaccia, _
                                                             DescrizioneInterfaccia, _
                                                             MACAddress, _
                                                             MyNodo.IndirizzoIP)
                    '...................................................................................................
                End If
                '.......................................................................................................
            Case TipoNodoAlberoInterfacce.INDIRIZZO_IP
                '.......................................................................................................
                Dim FormIndirizzoIPProprietà As New FormIndirizzoIPProprietà
                ' The starting value for the edit; this local then feeds the new label and Tag
                ' below.
                IndirizzoIP = MyNodo.IndirizzoIP
                '.......................................................................................................
                FormIndirizzoIPProprietà.ShowDialogConDati(False, _
                                                           MyNodo.SwAggiornamentoAutomatico, _
                                                           NomeServer_internal, _
                                                           NomeDataBase_internal, _
                                                           ConnectionTimeOut_internal, _
                                                           SIDOrganizzazione_internal, _
                                                           SIDHardware_internal, _
                                                           MyNodo.SIDInterfaccia, _
                                                           IndirizzoIP)
                '.......................................................................................................
                If Not MyNodo.SwAggiornamentoAutomatico Then
                    ' The dialog's return value is not checked, so the label (manual nodes only)
                    ' and the Tag are rewritten from IndirizzoIP whether or not the edit was
                    ' confirmed.
                    NodoPadre.Text = IndirizzoIP & " (" & My.Resources.MANUALE & ")"
                End If
                ' As for interfaces, a fresh Tag keeps the parent interface ID and empty
                ' description and MAC, so later deletes and edits use the current address.
                NodoPadre.Tag = New NodoAlberoInterfacce(TipoNodoAlberoInterfacce.INDIRIZZO_IP, _
                                                         MyNodo.SwAggiornamentoAutomatico, _
                                                         MyNodo.SIDInterfaccia, _
                                                         "", _
                                                         "", _
                                                         IndirizzoIP)
                '.......................................................................................................
        End Select
    End Sub

    '----------------------------------------------------------------------------------------------
    Private Sub TreeViewAlberoInterfacce_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewAlberoInterfacce.AfterSelect

    End Sub
    '----------------------------------------------------------------------------------------------
    '   TROVA LOCALIZZAZIONE NODO CLICCATO CON IL TASTO DESTRO
    '----------------------------------------------------------------------------------------------
    Private Sub TreeViewAlberoInterfacce_MouseDown(ByVal sender As Object, _
                                                   ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeViewAlberoInterfacce.MouseDown

        Dim NodoClic As New Point

        NodoClic = New Point(0, 0)


        Dim NodoTreeSelezionato As New TreeNode

        ' Reset on every mouse press of any button. Properties is not reset here and keeps its
        ' last setting until a right click lands on a node; a right click on empty space leaves
        ' New and Delete disabled.
        MenuStripNuovo.Enabled = False
        MenuStripElimina.Enabled = False

        ' Only right clicks change the selection and the menu state here; left clicks are handled
        ' by the TreeView itself.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            NodoClic.X = e.X
            NodoClic.Y = e.Y
            ' GetNodeAt takes the client coordinates carried by the mouse event and returns
            ' Nothing when no node is under the point.
            NodoTreeSelezionato = TreeViewAlberoInterfacce.GetNodeAt(NodoClic)
            If Not NodoTreeSelezionato Is Nothing Then
                ' Selecting the node here is what lets the menu handlers work on SelectedNode
                ' instead of on a previously selected node.
                TreeViewAlberoInterfacce.SelectedNode = NodoTreeSelezionato
                Dim MyNodo As NodoAlberoInterfacce
                ' Every node built by this form carries a NodoAlberoInterfacce Tag, so this cast
                ' and the Select below cover all nodes.
                MyNodo = NodoTreeSelezionato.Tag

                Select Case MyNodo.TipoNodoAlbero

                    Case TipoNodoAlberoInterfacce.ROOT
                        '----------------------------------------------------------------------------------
                        'NODO PRINCIPALE
                        '----------------------------------------------------------------------------------
                        MenuStripNuovo.Enabled = True
                        ' On the root, only New (adding an interface) is offered.
                        MenuStripElimina.Enabled = False
                        MenuStripProprietà.Enabled = False
                        '----------------------------------------------------------------------------------

                    Case TipoNodoAlberoInterfacce.INTERFACCIA
                        '----------------------------------------------------------------------------------
                        'INTERFACCIA DI RETE
                        '----------------------------------------------------------------------------------
                        If MyNodo.SwAggiornamentoAutomatico Then
                            ' An automatic interface accepts Delete and Properties but no new
                            ' address; a manual one accepts all three.
                            MenuStripNuovo.Enabled = False
                            MenuStripElimina.Enabled = True
                        Else
                            MenuStripNuovo.Enabled = True
                            MenuStripElimina.Enabled = True
                        End If
                        MenuStripProprietà.Enabled = True
                        '----------------------------------------------------------------------------------

                    Case TipoNodoAlberoInterfacce.INDIRIZZO_IP
                        '----------------------------------------------------------------------------------
                        'INDIRIZZO IP
                        '----------------------------------------------------------------------------------
                        MenuStripNuovo.Enabled = False
                        ' An IP address accepts Delete and Properties only, since there is no
                        ' level below it to add to.
                        MenuStripElimina.Enabled = True
                        MenuStripProprietà.Enabled = True
                        '----------------------------------------------------------------------------------

                End Select
            End If
        End If
    End Sub

End Class
