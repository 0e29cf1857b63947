' Drives a tree-based browser control for organizational structure. On load it fills the
' context-menu captions from localized resources. It also exposes public entry points that reopen
' the tree at a given hardware item, workstation, room or enterprise service. Each entry point
' scans the root level of Albero for the node whose tag names the requested server and database,
' then builds a detached TreeNode whose TipoNodo tag carries the target identifiers, and passes
' both to CaricaOrganizzazioni. For hardware and workstation targets under the system area, a
' direct SQL query first fills the tag's AnnoScaricamento; if that query fails, a message box is
' shown and the tree is not expanded.
Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.Misc
Imports LanleRix.Registry
Imports LanleRix.Forms

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Routine e funzioni private"
    ''' <summary>
    ''' Runs when the control loads, so the menu captions are already in the current UI language
    ''' before the user can open the context menu.
    ''' </summary>
    Private Sub Asset_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

    End Sub
#End Region

#Region "Routine e funzioni pubbliche"

    ''' <summary>
    ''' Gives each context-menu item its caption from My.Resources, whose lookup follows the current
    ''' UI culture. Each call simply overwrites the texts again. Some resource strings are shared:
    ''' Di_proprietà, della_postazione and dell_utente label both the enterprise-service and the
    ''' object submenus.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        CTMenuStripAssetNuovo.Text = My.Resources.Nuovo
        CTMenuStripAssetRinomina.Text = My.Resources.Rinomina
        CTMenuStripAssetElimina.Text = My.Resources.Elimina
        CTMenuStripAssetTrasferisci.Text = My.Resources.Sposta
        CTMenuStripAssetScarica.Text = My.Resources.Scarica
        CTMenuStripAssetElencoTrasferimenti.Text = My.Resources.Lista_dei_trasferimenti
        CTMenuStripAssetElencoTrasferimentiDiPostazioni.Text = My.Resources.Trasferimenti_di_postazioni
        CTMenuStripAssetElencoTrasferimentiDiOggetti.Text = My.Resources.Trasferimenti_di_oggetti
        CTMenuStripAssetCreaTicket.Text = My.Resources.Crea_ticket
        CTMenuStripAssetElencoTicketAperti.Text = My.Resources.Ticket_aperti
        CTMenuStripAssetElencoTicketChiusi.Text = My.Resources.Ticket_chiusi
        CTMenuStripAssetComposizione.Text = My.Resources.Composizione
        CTMenuStripAssetEnumera.Text = My.Resources.Elenca
        CTMenuStripAssetEnumeraServiziEnterprise.Text = My.Resources.Servizi_enterprise
        CTMenuStripAssetEnumeraServiziEnterpriseTutti.Text = My.Resources.Tutti
        CTMenuStripAssetEnumeraServiziEnterpriseDiProprietà.Text = My.Resources.Di_proprietà
        CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellaPostazione.Text = My.Resources.della_postazione
        CTMenuStripAssetEnumeraServiziEnterpriseDiProprietàDellUtente.Text = My.Resources.dell_utente
        CTMenuStripAssetEnumeraOggetti.Text = My.Resources.Oggetti
        CTMenuStripAssetEnumeraOggettiOvunque.Text = My.Resources.Ovunque
        CTMenuStripAssetEnumeraOggettiInPostazioniDiTipoSpecifico.Text = My.Resources.In_postazioni_di_un_tipo_specifico
        CTMenuStripAssetEnumeraOggettiDiProprietà.Text = My.Resources.Di_proprietà
        CTMenuStripAssetEnumeraOggettiDiProprietàDellaPostazione.Text = My.Resources.della_postazione
        CTMenuStripAssetEnumeraOggettiDiProprietàDellUtente.Text = My.Resources.dell_utente
        CTMenuStripAssetEnumeraAccessori.Text = My.Resources.Accessori
        CTMenuStripAssetEnumeraAccessoriInPostazioniDiTipoSpecifico.Text = My.Resources.In_postazioni_di_un_tipo_specifico
        CTMenuStripAssetEnumeraAccessoriOvunque.Text = My.Resources.Ovunque
        CTMenuStripAssetEnumeraPostazioni.Text = My.Resources.Postazioni
        CTMenuStripAssetEnumeraPostazioniTutte.Text = My.Resources.Tutte
        CTMenuStripAssetEnumeraPostazioniTipoSpecifico.Text = My.Resources.Di_un_tipo_specifico
        CTMenuStripAssetEnumeraFornitori.Text = My.Resources.Fornitori
        CTMenuStripAssetEnumeraContratti.Text = My.Resources.Contratti
        CTMenuStripAssetEsporta.Text = My.Resources.Esporta
        CTMenuStripAssetEsportaElenco.Text = My.Resources.Elenco
        ' The " ..." suffix is appended here, outside the resource text, so the translated
        ' resource holds only the bare words.
        CTMenuStripAssetEsportaSalva.Text = My.Resources.Salva_come + " ..."
        CTMenuStripAssetEsportaInviaA.Text = My.Resources.Invia_a + " ..."
        CTMenuStripAssetAggiorna.Text = My.Resources.Aggiorna
        CTMenuStripAssetCerca.Text = My.Resources.Trova
        CTMenuStripAssetAmministratoriLocali.Text = My.Resources.Amministratori_locali
        CTMenuStripAssetAmministratoriLocaliElencoAmministratori.Text = My.Resources.Elenco_amministratori
        CTMenuStripAssetAmministratoriLocaliTrovaAmministratore.Text = My.Resources.Trova_amministratore
        CTMenuStripAssetServizi.Text = My.Resources.Servizi
        CTMenuStripAssetServiziElencoServizi.Text = My.Resources.Elenco_servizi
        CTMenuStripAssetServiziTrovaServizio.Text = My.Resources.Trova_servizio
        CTMenuStripAssetSoftware.Text = My.Resources.Software
        CTMenuStripAssetSoftwareElencoSistemiOperativi.Text = My.Resources.Sistemi_operativi
        CTMenuStripAssetSoftwareElencoApplicazioni.Text = My.Resources.Elenco_applicazioni
        CTMenuStripAssetSoftwareTrovaApplicazioni.Text = My.Resources.Trova_applicazione + " ..."
        CTMenuStripAssetHardware.Text = My.Resources.Hardware
        CTMenuStripAssetHardwareElencoSistemiHardware.Text = My.Resources.Sistemi_hardware
        CTMenuStripAssetHardwareElencoComponentiHardware.Text = My.Resources.Elenco_componenti
        CTMenuStripAssetHardwareTrovaComponentiHardware.Text = My.Resources.Trova_componente + " ..."
        CTMenuStripAssetAttività.Text = My.Resources.Attività
        CTMenuStripAssetAttivitàAggiornaDatabase.Text = My.Resources.Aggiornamento_guidato_database
        CTMenuStripAssetAttivitàAttivaDatabase.Text = My.Resources.Attivazione_guidata_database
        CTMenuStripAssetProprietà.Text = My.Resources.Proprietà
    End Sub

    ''' <summary>
    ''' Passes through the inner tree's selection, which is Nothing when no node is selected. Being
    ''' read-only, it cannot be used to change the selection.
    ''' </summary>
    Public ReadOnly Property SelectedNode() As System.Windows.Forms.TreeNode
        Get
            Return Albero.SelectedNode
        End Get
    End Property

    ''' <summary>
    ''' Looks up the open database node for Server and DataBase and builds a tag holding the full
    ''' path from organization down to the hardware item. For the one system workstation checked
    ''' below, it first reads the year of the item's last move. It then hands the tag to
    ''' CaricaOrganizzazioni. It does nothing when the tree is empty or no root node matches.
    ''' </summary>
    Public Sub MostraHardware(ByVal Server As String, _
                              ByVal DataBase As String, _
                              ByVal Organizzazione As System.Guid, _
                              ByVal Area As System.Guid, _
                              ByVal Sito As System.Guid, _
                              ByVal Building As System.Guid, _
                              ByVal Piano As System.Guid, _
                              ByVal Room As System.Guid, _
                              ByVal Postazione As System.Guid, _
                              ByVal Hardware As System.Guid)

        '
        ' Apertura automatica ~ sezione Hardware
        '
        Dim NodoOrg As New Windows.Forms.TreeNode
        Dim Versione As Version
        Dim Node, Servers, NodoDB As Windows.Forms.TreeNode
        Dim DataBaseTrovato As Boolean
        Dim NessunNodoSelezionato As Boolean
        Dim CNSIR As SqlConnection
        Dim COMSIR As SqlCommand
        Dim DRSIR As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MsgErrore As String
        Dim ConnectionStringRemota As String
        Dim SqlSIR As String
        ' Used here only to build the connection string from the server and database names, with
        ' the control's connection timeout.
        Dim SPObj As New StoredProcedures.SP(ConnectionTimeOut_internal)

        DataBaseTrovato = False

        ' Albero.Nodes(0) throws when the tree has no root nodes. The catch turns that into a
        ' silent no-op, so calling this before any database is opened does nothing.
        Try
            Servers = Albero.Nodes(0)
        Catch
            NessunNodoSelezionato = True
        End Try

        If Not NessunNodoSelezionato Then
            '
            ' Ricerco il database tra quelli aperti e noto che è un nodo di tipo Database
            '
            Node = Servers
            ' Walks only the sibling chain of root nodes, not their children, so database nodes
            ' must sit at the root level. The loop does not stop at a match: if two root nodes
            ' name the same server and database, the last one wins. Node.Tag is Object, so
            ' NomeServer and NomeDataBase are resolved by late binding at run time.
            Do Until Node Is Nothing
                ' UCase on both sides makes the match case-insensitive, e.g. "SRV01" matches
                ' "srv01". VB's And evaluates both comparisons even when the first one is already
                ' false.
                If UCase(Node.Tag.NomeServer) = UCase(Server) _
                                                                           And _
                   UCase(Node.Tag.NomeDataBase) = UCase(DataBase) Then
                    DataBaseTrovato = True
                    NodoDB = Node
                End If
                Node = Node.NextNode
            Loop

            If DataBaseTrovato Then
                ' Read here because the shape of the year query below depends on the database's
                ' schema version.
                Versione = NodoDB.Tag.VersioneDataBase
                '
                ' ================================================================
                ' Creo il nodo che rappresenta l'organizzazione.
                ' ================================================================
                '
                NodoOrg.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Hardware)
                ' The node is never added to the tree here. It only carries identifiers from
                ' organization down to the hardware item and is passed to CaricaOrganizzazioni
                ' together with the database node.
                With NodoOrg.Tag
                    .SIDOrganizzazione = Organizzazione
                    .SIDArea = Area
                    .SIDSito = Sito
                    .SIDBuilding = Building
                    .SIDPiano = Piano
                    .SIDRoom = Room
                    .SIDPostazione = Postazione
                    .SIDHardware = Hardware
                End With
                ' Only an item whose area and workstation both equal these constants gets the year
                ' lookup. Any other item goes straight to CaricaOrganizzazioni without
                ' AnnoScaricamento being set here.
                If Area = GUID_SISTEMA And Postazione = GUID_POSTAZIONE_SCARICO_250 Then
                    ' A separate connection to the requested server and database is opened just
                    ' for this lookup and closed again below.
                    ConnectionStringRemota = SPObj.StringaConnessione(Server, DataBase)
                    CNSIR = New SqlConnection(ConnectionStringRemota)
                    Try
                        CNSIR.Open()
                    Catch ex As Exception
                        Errore = True
                        MsgErrore = ex.Message
                    End Try
                    If Not Errore Then
                        ' A database at 2.5.5 takes the table query. At 2.5.6 or later, e.g.
                        ' 2.6.0, it calls dbo.FNHardwareLastMove instead. The table query orders
                        ' by DataModifica descending, so the first row read is the most recent
                        ' transfer into that workstation.
                        If Versione < New Version(2, 5, 6) Then
                            SqlSIR = "Select year(DataModifica)"
                            SqlSIR = SqlSIR & " from StoricoTrasferimenti"
                            SqlSIR = SqlSIR & " where SIDOrganizzazione = @SIDOrganizzazione"
                            SqlSIR = SqlSIR & "   and SIDPostazioneA = @SIDPostazioneA"
                            SqlSIR = SqlSIR & "   and SIDHardware = @SIDHardware"
                            SqlSIR = SqlSIR & " order by DataModifica desc"
                        Else
                            SqlSIR = "Select year(dbo.FNHardwareLastMove(@SIDOrganizzazione, @SIDHardware))"
                        End If
                        ' All three parameters are bound in both branches. The function query
                        ' references only two of them, and SQL Server accepts the extra one, so a
                        ' single command setup serves both query shapes.
                        COMSIR = New SqlCommand(SqlSIR, CNSIR)
                        COMSIR.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = Organizzazione
                        COMSIR.Parameters.Add("@SIDPostazioneA", SqlDbType.UniqueIdentifier).Value = GUID_POSTAZIONE_SCARICO_250
                        COMSIR.Parameters.Add("@SIDHardware", SqlDbType.UniqueIdentifier).Value = Hardware
                        Try
                            ' A failure here shows its message at once and sets Errore. That flag
                            ' skips both the reader block and the later CaricaOrganizzazioni call.
                            DRSIR = COMSIR.ExecuteReader
                        Catch ex As Exception
                            Errore = True
                            MsgErrore = ex.Message
                            MsgBox(My.Resources.Impossibile_recuperare_l_anno_di_scaricamento_dell_oggetto_Il_sistema_ha_risposto_con_il_messaggio & " " & MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try
                        If Not Errore Then
                            With DRSIR
                                ' Only the first row is read. With the table query, an item with
                                ' no matching transfer returns no rows and the year becomes 0. The
                                ' function query has no FROM clause, so it always returns exactly
                                ' one row. GetInt32 fits because year() yields an int.
                                If .HasRows Then
                                    .Read()
                                    NodoOrg.Tag.AnnoScaricamento = .GetInt32(0)
                                Else
                                    NodoOrg.Tag.AnnoScaricamento = 0
                                End If
                                ' The reader is closed before the connection closes below.
                                .Close()
                            End With
                        End If
                        ' Reached only after a successful Open. The message box in the Else branch
                        ' covers a failed Open, while a failed query shows its own message.
                        CNSIR.Close()
                    Else
                        ' Reached when Open failed. The text is the exception message captured in
                        ' the catch above.
                        MsgBox(My.Resources.Impossibile_recuperare_l_anno_di_scaricamento_dell_oggetto_Il_sistema_ha_risposto_con_il_messaggio & " " & MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
                ' Errore is set only by the year lookup, so outside the special workstation case
                ' the tree is always expanded once the database node is found.
                If Not Errore Then
                    CaricaOrganizzazioni(NodoDB, NodoOrg)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Follows the same flow as MostraHardware, but one level higher in the path, with no hardware
    ''' identifier. Here the year lookup is triggered by the room, not the workstation. It always
    ''' uses the function query, regardless of schema version.
    ''' </summary>
    Public Sub MostraPostazione(ByVal Server As String, _
                                ByVal DataBase As String, _
                                ByVal Organizzazione As System.Guid, _
                                ByVal Area As System.Guid, _
                                ByVal Sito As System.Guid, _
                                ByVal Building As System.Guid, _
                                ByVal Piano As System.Guid, _
                                ByVal Room As System.Guid, _
                                ByVal Postazione As System.Guid)
        '
        ' Apertura automatica ~ sezione Hardware
        '
        Dim NodoOrg As New Windows.Forms.TreeNode
        Dim Node, Servers, NodoDB As Windows.Forms.TreeNode
        Dim DataBaseTrovato As Boolean
        Dim NessunNodoSelezionato As Boolean
        Dim CNSIR As SqlConnection
        Dim COMSIR As SqlCommand
        Dim DRSIR As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MsgErrore As String = ""
        Dim Versione As Version
        Dim ConnectionStringRemota As String
        Dim SqlSIR As String
        ' Used only to build the connection string for the year lookup.
        Dim SPObj As New StoredProcedures.SP(ConnectionTimeOut_internal)

        DataBaseTrovato = False

        ' An empty tree makes Nodes(0) throw, and the method then does nothing.
        Try
            Servers = Albero.Nodes(0)
        Catch
            NessunNodoSelezionato = True
        End Try

        If Not NessunNodoSelezionato Then
            '
            ' Ricerco il database tra quelli aperti e noto che è un nodo di tipo Database
            '
            Node = Servers
            ' Same root-level, case-insensitive search as in MostraHardware. The last matching
            ' node wins.
            Do Until Node Is Nothing
                If UCase(Node.Tag.NomeServer) = UCase(Server) And UCase(Node.Tag.NomeDataBase) = UCase(DataBase) Then
                    DataBaseTrovato = True
                    NodoDB = Node
                End If
                Node = Node.NextNode
            Loop

            If DataBaseTrovato Then
                Versione = NodoDB.Tag.VersioneDataBase
                '
                ' ================================================================
                ' Creo il nodo che rappresenta l'organizzazione.
                ' ================================================================
                '
                NodoOrg.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Hardware)
                ' The tag type is Hardware, as in MostraHardware. The identifiers go down to the
                ' workstation, and SIDHardware is not set.
                With NodoOrg.Tag
                    .SIDOrganizzazione = Organizzazione
                    .SIDArea = Area
                    .SIDSito = Sito
                    .SIDBuilding = Building
                    .SIDPiano = Piano
                    .SIDRoom = Room
                    .SIDPostazione = Postazione
                End With
                ' Both the system area and this room constant must match for the year lookup to
                ' run. Any other workstation skips it, and its AnnoScaricamento is not set here.
                If Area = GUID_SISTEMA And Room = GUID_ROOM_USCITA Then
                    ConnectionStringRemota = SPObj.StringaConnessione(Server, DataBase)
                    CNSIR = New SqlConnection(ConnectionStringRemota)

                    Try
                        CNSIR.Open()
                    Catch ex As Exception
                        Errore = True
                        MsgErrore = ex.Message
                    End Try

                    If Not Errore Then
                        ' A SELECT with no FROM clause returns exactly one row. So for this query
                        ' the HasRows check below always takes the Read branch.
                        SqlSIR = "Select year(dbo.FNWorkstationLastMove(@SIDOrganizzazione, @SIDPostazione))"
                        COMSIR = New SqlCommand(SqlSIR, CNSIR)
                        COMSIR.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = Organizzazione
                        COMSIR.Parameters.Add("@SIDPostazione", SqlDbType.UniqueIdentifier).Value = Postazione

                        Try
                            ' A failed query shows its message here and sets Errore, which later
                            ' skips CaricaOrganizzazioni.
                            DRSIR = COMSIR.ExecuteReader
                        Catch ex As Exception
                            Errore = True
                            MsgErrore = ex.Message
                            MsgBox(My.Resources.Impossibile_recuperare_l_anno_di_scaricamento_dell_oggetto_Il_sistema_ha_risposto_con_il_messaggio & " " & MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End Try

                        If Not Errore Then
                            With DRSIR
                                If .HasRows Then
                                    .Read()
                                    NodoOrg.Tag.AnnoScaricamento = .GetInt32(0)
                                Else
                                    NodoOrg.Tag.AnnoScaricamento = 0
                                End If
                                ' The reader is closed before the connection is closed.
                                .Close()
                            End With
                        End If

                        ' Reached only after a successful Open. A failed query shows its own
                        ' message box.
                        CNSIR.Close()
                    Else
                        ' Reached when Open failed. MsgErrore holds the exception message from the
                        ' catch above.
                        MsgBox(My.Resources.Impossibile_recuperare_l_anno_di_scaricamento_dell_oggetto_Il_sistema_ha_risposto_con_il_messaggio & " " & MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If

                ' Expansion is skipped only when the year lookup failed.
                If Not Errore Then
                    CaricaOrganizzazioni(NodoDB, NodoOrg)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reopens the tree at a room. It makes no database query, so it has no error path and expands
    ''' the tree as soon as the database node is found.
    ''' </summary>
    Public Sub MostraRoom(ByVal Server As String, _
                          ByVal DataBase As String, _
                          ByVal Organizzazione As System.Guid, _
                          ByVal Area As System.Guid, _
                          ByVal Sito As System.Guid, _
                          ByVal Building As System.Guid, _
                          ByVal Piano As System.Guid, _
                          ByVal Room As System.Guid)
        '
        ' Apertura automatica ~ sezione Room
        '
        Dim NodoOrg As New Windows.Forms.TreeNode
        Dim Node, Servers, NodoDB As Windows.Forms.TreeNode
        Dim DataBaseTrovato As Boolean = False
        Dim NessunNodoSelezionato As Boolean
        Dim Versione As Version

        ' An empty tree makes Nodes(0) throw, and the method then returns without doing anything.
        Try
            Servers = Albero.Nodes(0)
        Catch
            NessunNodoSelezionato = True
        End Try

        If Not NessunNodoSelezionato Then
            '
            ' Ricerco il database tra quelli aperti e noto che è un nodo di tipo Database
            '
            Node = Servers
            ' Same root-level, case-insensitive search as above. The last matching node wins.
            Do Until Node Is Nothing
                If UCase(Node.Tag.NomeServer) = UCase(Server) And UCase(Node.Tag.NomeDataBase) = UCase(DataBase) Then
                    DataBaseTrovato = True
                    NodoDB = Node
                End If
                Node = Node.NextNode
            Loop

            If DataBaseTrovato Then
                Versione = NodoDB.Tag.VersioneDataBase
                '
                ' ================================================================
                ' Creo il nodo che rappresenta l'organizzazione.
                ' ================================================================
                '
                NodoOrg.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Hardware)
                ' The identifiers go down to the room. Workstation and hardware identifiers are
                ' not set, and the tag type is Hardware, as in the two methods above.
                With NodoOrg.Tag
                    .SIDOrganizzazione = Organizzazione
                    .SIDArea = Area
                    .SIDSito = Sito
                    .SIDBuilding = Building
                    .SIDPiano = Piano
                    .SIDRoom = Room
                End With

                ' Called unconditionally once the database node is found.
                CaricaOrganizzazioni(NodoDB, NodoOrg)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reopens the tree at an enterprise service. Instead of a location path, the tag carries
    ''' organization, service group and service identifiers, and no database query is made.
    ''' </summary>
    Public Sub MostraServizioEnterprise(ByVal NomeServer As String, _
                                        ByVal NomeDataBase As String, _
                                        ByVal SIDOrganizzazione As Guid, _
                                        ByVal SIDGruppoDiServizi As Guid, _
                                        ByVal SIDServizioEnterprise As Guid)
        '
        ' Apertura automatica ~ sezione Servizi
        '
        Dim NodoOrg As New Windows.Forms.TreeNode
        Dim Node, Servers, NodoDB As Windows.Forms.TreeNode
        Dim DataBaseTrovato As Boolean = False
        Dim NessunNodoSelezionato As Boolean
        Dim Versione As Version
        Dim SPObj As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim Errore As Boolean

        Try
            Servers = Albero.Nodes(0)
        Catch
            NessunNodoSelezionato = True
        End Try

        If Not NessunNodoSelezionato Then
            '
            ' Ricerco il database tra quelli aperti e noto che è un nodo di tipo Database
            '
            Node = Servers
            Do Until Node Is Nothing
                ' Uses ToString.ToUpper instead of UCase. For non-null names this gives the same
                ' case-insensitive match. A root tag whose NomeServer or NomeDataBase is Nothing
                ' raises an exception here, and the method does not catch it.
                If Node.Tag.NomeServer.ToString.ToUpper = NomeServer.ToUpper And Node.Tag.NomeDataBase.ToString.ToUpper = NomeDataBase.ToUpper Then
                    DataBaseTrovato = True
                    NodoDB = Node
                End If
                Node = Node.NextNode
            Loop

            If DataBaseTrovato Then
                Versione = NodoDB.Tag.VersioneDataBase
                '
                ' ================================================================
                ' Creo il nodo che rappresenta l'organizzazione.
                ' ================================================================
                '
                NodoOrg.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.ServizioEnterprise)
                ' Only the organization, service group and service identifiers are set. The
                ' location fields used by the other methods are left untouched.
                With NodoOrg.Tag
                    .SIDOrganizzazione = SIDOrganizzazione
                    .SIDGruppoDiServizi = SIDGruppoDiServizi
                    .SIDServizioEnterprise = SIDServizioEnterprise
                End With

                ' No step in this method assigns Errore, so CaricaOrganizzazioni runs whenever the
                ' database node is found.
                If Not Errore Then
                    CaricaOrganizzazioni(NodoDB, NodoOrg)
                End If
            End If
        End If

    End Sub

#End Region

End Class
