' Builds and navigates a tree that shows the structure of one organization, with a single root
' node per organization whose children are filled by loader routines. ImpostaRicerca must run
' first: it stores the connection settings, search type and organization, reads the database
' version and creates the root through CaricaOrganizzazione. Both MostraEspandiNodo overloads find
' the top-level node whose tag carries the wanted organization GUID, then choose which loaders to
' run from a node type. The GUID overload also handles special workstations and rooms, whose
' children sit under year nodes keyed by a year read from the database. All methods share the
' _internal fields for server, database, timeout, organization, search type and version.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The steps run in a fixed order because InizializzaControllo creates LogiXSP_internal, and
    ''' both the version read and CaricaOrganizzazione depend on it. The search type and
    ''' organization are replaced on every call, but the connection settings are only stored on the
    ''' first call.
    ''' </summary>
    Public Sub ImpostaRicerca(ByVal TipoRicerca As TipoRicerca, _
                              ByVal NomeServer As String, _
                              ByVal NomeDataBase As String, _
                              ByVal ConnectionTimeOut As Int16, _
                              ByVal SIDOrganizzazioneDaSfogliare As Guid)

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        TipoRicercaCorrente_internal = TipoRicerca
        SIDOrganizzazione_internal = SIDOrganizzazioneDaSfogliare
        ' This version is compared at run time in RecuperaAnnoScaricamentoOggettoHardware to
        ' choose between two query forms.
        VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer, NomeDataBase)
        ' A root node is appended to Albero here and the tree is not cleared first, so each call
        ' adds another root.
        CaricaOrganizzazione()

    End Sub

    ''' <summary>
    ''' Reveals an existing node by running the loaders on the organization root that owns it, with
    ''' the node passed as the target. Only its type and organization GUID steer what happens here.
    ''' </summary>
    Public Sub MostraEspandiNodo(ByRef NodoDaVisualizzare As TreeNode)
        Dim NodoOrganizzazione As TreeNode
        Dim NodoPrimoLivello As TreeNode
        Dim SwErrore As Boolean
        Dim SwControlloOrganizzazione As Boolean = False
        Dim TipoNodoDaVisualizzare As TipoNodoAlberoStruttura

        ' Tag is read late-bound, so a node whose Tag is Nothing or lacks these members fails at
        ' run time rather than at compile time.
        TipoNodoDaVisualizzare = NodoDaVisualizzare.Tag.TipoNodo
        Dim SIDOrganizzazioneNodoDaVisualizzare As Guid = NodoDaVisualizzare.Tag.SIDOrganizzazione
        Dim SIDGruppoDiServiziNodoDaVisualizzare As Guid = NodoDaVisualizzare.Tag.SIDGruppoDiServizi
        Dim SIDServizioEnterpriseNodoDaVisualizzare As Guid = NodoDaVisualizzare.Tag.SIDServizioEnterprise
        Dim SIDFornitoreNodoDaVisualizzare As Guid = NodoDaVisualizzare.Tag.SIDFornitore
        Dim SIDContrattoNodoDaVisualizzare As Guid = NodoDaVisualizzare.Tag.SIDContratto
        Dim SIDAreaNodoDaVisualizzare As Guid = NodoDaVisualizzare.Tag.SIDArea
        Dim SIDSitoNodoDaVisualizzare As Guid = NodoDaVisualizzare.Tag.SIDSito
        Dim SIDBuildingNodoDaVisualizzare As Guid = NodoDaVisualizzare.Tag.SIDBuilding
        Dim SIDPianoNodoDaVisualizzare As Guid = NodoDaVisualizzare.Tag.SIDPiano
        Dim SIDRoomNodoDaVisualizzare As Guid = NodoDaVisualizzare.Tag.SIDRoom
        Dim SIDPostazioneNodoDaVisualizzare As Guid = NodoDaVisualizzare.Tag.SIDPostazione
        Dim SIDHardwareNodoDaVisualizzare As Guid = NodoDaVisualizzare.Tag.SIDHardware

        ' On an empty tree, Item(0) throws ArgumentOutOfRangeException, which sets SwErrore and
        ' makes the method do nothing.
        Try
            NodoOrganizzazione = Albero.Nodes.Item(0)
        Catch ex As Exception
            SwErrore = True
        End Try
        If Not SwErrore Then
            NodoPrimoLivello = Albero.Nodes.Item(0)
            ' Every top-level sibling is checked through NextNode. If several match, the last one
            ' wins, and if none matches, nothing is loaded.
            Do While Not (NodoPrimoLivello Is Nothing)
                If CType(NodoPrimoLivello.Tag.SIDOrganizzazione, Guid) = SIDOrganizzazioneNodoDaVisualizzare Then
                    SwControlloOrganizzazione = True
                    NodoOrganizzazione = NodoPrimoLivello
                End If
                NodoPrimoLivello = NodoPrimoLivello.NextNode
            Loop

            If SwControlloOrganizzazione Then
                ' Contract, service-group and enterprise-service nodes only need the system
                ' branch, while room, workstation and hardware nodes also need the area branch.
                ' For example, NODO_ROOM runs CaricaSistema and then CaricaAree with the same
                ' target node. Any other type, including the organization node itself, loads
                ' nothing.
                Select Case TipoNodoDaVisualizzare
                    Case TipoNodoAlberoStruttura.NODO_CONTRATTO
                        CaricaSistema(NodoOrganizzazione, NodoDaVisualizzare)
                    Case TipoNodoAlberoStruttura.NODO_GRUPPO_DI_SERVIZI
                        CaricaSistema(NodoOrganizzazione, NodoDaVisualizzare)
                    Case TipoNodoAlberoStruttura.NODO_SERVIZIO_ENTERPRISE
                        CaricaSistema(NodoOrganizzazione, NodoDaVisualizzare)
                    Case TipoNodoAlberoStruttura.NODO_ROOM
                        CaricaSistema(NodoOrganizzazione, NodoDaVisualizzare)
                        CaricaAree(NodoOrganizzazione, NodoDaVisualizzare)
                    Case TipoNodoAlberoStruttura.NODO_POSTAZIONE
                        CaricaSistema(NodoOrganizzazione, NodoDaVisualizzare)
                        CaricaAree(NodoOrganizzazione, NodoDaVisualizzare)
                    Case TipoNodoAlberoStruttura.NODO_HARDWARE, TipoNodoAlberoStruttura.HARDWARE
                        CaricaSistema(NodoOrganizzazione, NodoDaVisualizzare)
                        CaricaAree(NodoOrganizzazione, NodoDaVisualizzare)
                    Case Else
                        Exit Select
                End Select
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reveals a position that is described only by GUIDs. It builds a detached TreeNode as the
    ''' target for the loaders, and its tag type is always NODO_HARDWARE whatever
    ''' TipoNodoDaEspandere says.
    ''' </summary>
    Public Sub MostraEspandiNodo(ByVal SIDOrganizzazione As Guid, _
                                 ByVal SIDArea As Guid, _
                                 ByVal SIDSito As Guid, _
                                 ByVal SIDBuilding As Guid, _
                                 ByVal SIDPiano As Guid, _
                                 ByVal SIDRoom As Guid, _
                                 ByVal SIDPostazione As Guid, _
                                 ByVal SIDHardware As Guid, _
                                 ByVal TipoNodoDaEspandere As TipoNodoAlberoStruttura)
        Dim NodoDaVisualizzare As New TreeNode
        Dim NodoOrganizzazione As TreeNode
        Dim SwControlloOrganizzazione As Boolean = False
        Dim SwErrore As Boolean
        Dim NodoPrimoLivello As TreeNode
        Dim NodoExAreaPostazioneScarico As TreeNode
        Dim NodoExAreaPostazioneUscita As TreeNode
        Dim NodoAnnoPostazioneScarico As TreeNode
        Dim NodoAnnoRoomUscita As TreeNode
        Dim NodoAnno As TreeNode
        Dim Chiave As String

        Try
            NodoOrganizzazione = Albero.Nodes.Item(0)
        Catch ex As Exception
            SwErrore = True
        End Try
        If Not SwErrore Then
            NodoPrimoLivello = Albero.Nodes.Item(0)
            Do While Not (NodoPrimoLivello Is Nothing)
                If CType(NodoPrimoLivello.Tag.SIDOrganizzazione, Guid) = SIDOrganizzazione Then
                    SwControlloOrganizzazione = True
                    NodoOrganizzazione = NodoPrimoLivello
                End If
                NodoPrimoLivello = NodoPrimoLivello.NextNode
            Loop

            If SwControlloOrganizzazione = True Then

                ' TipoNodoDaEspandere decides which GUIDs reach the target tag. NODO_HARDWARE
                ' keeps both the workstation and hardware GUIDs, NODO_POSTAZIONE keeps only the
                ' workstation GUID, and any other type, such as NODO_ROOM, clears both.
                NodoDaVisualizzare.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_HARDWARE)
                NodoDaVisualizzare.Tag.SIDOrganizzazione = SIDOrganizzazione
                NodoDaVisualizzare.Tag.SIDArea = SIDArea
                NodoDaVisualizzare.Tag.SIDSito = SIDSito
                NodoDaVisualizzare.Tag.SIDBuilding = SIDBuilding
                NodoDaVisualizzare.Tag.SIDPiano = SIDPiano
                NodoDaVisualizzare.Tag.SIDRoom = SIDRoom
                If TipoNodoDaEspandere = TipoNodoAlberoStruttura.NODO_POSTAZIONE Or _
                   TipoNodoDaEspandere = TipoNodoAlberoStruttura.NODO_HARDWARE Then
                    NodoDaVisualizzare.Tag.SIDPostazione = SIDPostazione
                Else
                    'Se non è espanso un nodo dell'hardware o della postazione, non
                    'caricare nessun valore nei relativi SID. In questo modo
                    'l'albero non li visualizza
                    NodoDaVisualizzare.Tag.SIDPostazione = Nothing
                End If
                If TipoNodoDaEspandere = TipoNodoAlberoStruttura.NODO_HARDWARE Then
                    NodoDaVisualizzare.Tag.SIDHardware = SIDHardware
                Else
                    'Se è espanso un nodo della postazione, non caricare nessun valore
                    'nel SID dell'hardware.
                    'In questo modo l'alberonon visualizzerà nulla nell'Hardware
                    NodoDaVisualizzare.Tag.SIDHardware = Nothing
                End If

                ' When hardware sits on GUID_POSTAZIONE_CARICO or GUID_POSTAZIONE_SCARICO_250, it
                ' is reached through special nodes rather than through the area hierarchy.
                If TipoNodoDaEspandere = TipoNodoAlberoStruttura.NODO_HARDWARE Then
                    If SIDPostazione = GUID_POSTAZIONE_CARICO Or SIDPostazione = GUID_POSTAZIONE_SCARICO_250 Then
                        Dim NodoSpecialePostazione As TreeNode
                        ' A fixed layout is assumed here: the first child of the first child of
                        ' the first root holds the special nodes at positions 0 and 1. Indexing an
                        ' empty collection throws, so that part of the tree must already be
                        ' loaded.
                        NodoSpecialePostazione = Albero.Nodes(0).Nodes(0).Nodes(0)
                        NodoAnnoPostazioneScarico = NodoSpecialePostazione.Nodes(0)
                        NodoAnnoRoomUscita = NodoSpecialePostazione.Nodes(1)
                        If SIDPostazione = GUID_POSTAZIONE_SCARICO_250 Then
                            ' The key is the organization GUID text, then "AS", then the year of
                            ' the hardware's last move. For a move in 2019 it ends in "AS2019",
                            ' and when the year lookup yields 0 it ends in "AS0".
                            Chiave = SIDOrganizzazione.ToString _
                                     + "AS" _
                                     + RecuperaAnnoScaricamentoOggettoHardware(SIDHardware).ToString
                            ' Nodes(key) returns Nothing when no child has that key. In that case
                            ' the year children are loaded and the lookup is tried once more.
                            NodoAnno = NodoAnnoRoomUscita.Nodes(Chiave)
                            If NodoAnno Is Nothing Then
                                CaricaAnniPostazioneScarico(NodoAnnoRoomUscita, Nothing)
                                NodoAnno = NodoAnnoRoomUscita.Nodes(Chiave)
                            End If
                            CaricaHardware(NodoAnno, NodoDaVisualizzare)
                            NodoAnno.Expand()
                        Else
                            ' Hardware on GUID_POSTAZIONE_CARICO goes directly under the first
                            ' special child, with no year level in between.
                            NodoAnno = NodoAnnoPostazioneScarico
                            CaricaHardware(NodoAnno, NodoDaVisualizzare)
                            NodoAnno.Expand()
                        End If
                    Else
                        ' Hardware on an ordinary workstation is revealed through the normal area
                        ' path.
                        CaricaAree(NodoOrganizzazione, NodoDaVisualizzare)
                    End If
                Else
                    ' For targets other than hardware, only GUID_ROOM_INGRESSO and
                    ' GUID_ROOM_USCITA take the special path.
                    If SIDRoom = GUID_ROOM_INGRESSO Or SIDRoom = GUID_ROOM_USCITA Then
                        Dim NodoSpecialePostazioni As TreeNode
                        NodoSpecialePostazioni = Albero.Nodes(0).Nodes(0).Nodes(0)
                        NodoExAreaPostazioneScarico = NodoSpecialePostazioni.Nodes(0)
                        NodoExAreaPostazioneUscita = NodoSpecialePostazioni.Nodes(1)
                        If SIDRoom = GUID_ROOM_USCITA Then
                            ' The key is built the same way as the hardware key but with "AU" and
                            ' the workstation's last-move year. Its organization part comes from
                            ' the control's stored organization, not from the parameter.
                            Chiave = SIDOrganizzazione_internal.ToString _
                                     + "AU" _
                                     + RecuperaAnnoUscitaPostazione(SIDPostazione).ToString
                            NodoAnno = NodoExAreaPostazioneUscita.Nodes(Chiave)
                            If NodoAnno Is Nothing Then
                                CaricaAnniRoomUscita(NodoExAreaPostazioneUscita, Nothing)
                                NodoAnno = NodoExAreaPostazioneUscita.Nodes(Chiave)
                            End If

                            CaricaPostazioni(NodoAnno, NodoDaVisualizzare)
                            NodoAnno.Expand()
                        Else
                            ' Workstations in GUID_ROOM_INGRESSO go directly under the first
                            ' special child, with no year level.
                            NodoAnno = NodoExAreaPostazioneScarico
                            CaricaPostazioni(NodoAnno, NodoDaVisualizzare)
                            NodoAnno.Expand()
                        End If

                    Else
                        ' Workstations in ordinary rooms are revealed through the normal area
                        ' path.
                        CaricaAree(NodoOrganizzazione, NodoDaVisualizzare)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' The flag makes this run once per control instance, so later calls are ignored even if they
    ''' pass a different server, database or timeout.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Int16)

        If Not (SwControlloInizializzato_internal) Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut_internal)
            ChiaviRegistro_internal = New Registry.ChiaviRegistro
            Icone_internal = New IconeHardware.Icone
            ' The image list is attached here so that the ImageIndex values found by key in
            ' CaricaOrganizzazione point into the same list.
            Albero.ImageList = Icone_internal.ImageListDinamica
        End If

    End Sub
    ''' <summary>
    ''' Sets the context-menu and button captions from localized resources.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        CTMenuStripAssetNuovo.Text = My.Resources.Nuovo
        CTMenuStripAssetElimina.Text = My.Resources.Elimina
        CTMenuStripAssetProprietà.Text = My.Resources.Proprietà
        CTMenuStripAssetAggiorna.Text = My.Resources.Aggiorna
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub
    ''' <summary>
    ''' Opens the search dialog with the stored connection settings, organization and search type,
    ''' passing this control as the last argument.
    ''' </summary>
    Private Sub AvviaRicercaDinamica(ByVal StringaRicerca As String)
        Dim FormRicerca As New FormRicercaNodoInStruttura
        FormRicerca.ShowDialogConDati(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      ConnectionTimeOut_internal, _
                                      SIDOrganizzazione_internal, _
                                      StringaRicerca, _
                                      TipoRicercaCorrente_internal, _
                                      Me)
    End Sub

    ''' <summary>
    ''' Returns the year of the hardware's last move, or 0 when there is no row or the connection or
    ''' query fails. An error is reported with a message box rather than thrown.
    ''' </summary>
    Private Function RecuperaAnnoScaricamentoOggettoHardware(ByVal SIDHardware As Guid) As Int16
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Righe As SqlDataReader
        Dim Errore As Boolean = False
        Dim Messaggio As String = ""
        Dim Comandino As String = ""

        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                            NomeDataBase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            Messaggio = ex.Message
        End Try

        If Not Errore Then

            ' Version objects compare component by component. A database at 2.5.5 uses the
            ' StoricoTrasferimenti query, while 2.5.6 or later uses FNHardwareLastMove.
            If VersioneDataBase_internal < New Version(2, 5, 6) Then
                Comandino = "Select year(DataModifica)"
                Comandino += " from StoricoTrasferimenti"
                Comandino += " where SIDOrganizzazione = @SIDOrganizzazione"
                ' The workstation GUID is written into the SQL text as a literal, while the
                ' organization and hardware GUIDs are bound as string parameters.
                Comandino += "   and SIDPostazioneA = '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                Comandino += "   and SIDHardware = @SIDHardware"
            Else
                Comandino = "Select year(dbo.FNHardwareLastMove(@SIDOrganizzazione, @SIDHardware))"
            End If

            Comando = New SqlCommand(Comandino, Connessione)
            ' The organization parameter comes from the stored field, so the year belongs to the
            ' organization chosen in ImpostaRicerca.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)
            Try
                Righe = Comando.ExecuteReader()
            Catch ex As Exception
                Errore = True
                Messaggio = ex.Message
            End Try

            ' If the query itself fails, a message is shown and the function returns 0.
            If Not (Errore) Then
                With Righe
                    If .HasRows Then
                        .Read()
                        ' Only the first row is read. The Int32 from SQL YEAR is narrowed to
                        ' Int16, which holds any four-digit year.
                        RecuperaAnnoScaricamentoOggettoHardware = .GetInt32(0)
                    Else
                        RecuperaAnnoScaricamentoOggettoHardware = 0
                    End If
                    .Close()
                End With
            End If
            ' The connection is closed only on the path where it opened successfully, and after
            ' the reader has been closed.
            Connessione.Close()
        End If
        If Errore Then
            ' A failed connection or query is reported to the user once, and the function then
            ' returns 0.
            MsgBox(My.Resources.Impossibile_recuperare_l_anno_di_scaricamento_dell_oggetto & ". " _
                   & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & " " & Messaggio, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End If

    End Function

    ''' <summary>
    ''' Works like RecuperaAnnoScaricamentoOggettoHardware but for a workstation's last move. It
    ''' uses one query form whatever the database version, and returns 0 on no row or on error after
    ''' showing a message.
    ''' </summary>
    Private Function RecuperaAnnoUscitaPostazione(ByVal SIDPostazione As Guid) As Int16
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Righe As SqlDataReader
        Dim Errore As Boolean = False
        Dim Messaggio As String = ""
        Dim Comandino As String = ""

        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                            NomeDataBase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            Messaggio = ex.Message
        End Try

        If Not Errore Then

            Comandino = "Select year(dbo.FNWorkstationLastMove(@SIDOrganizzazione, @SIDPostazione))"

            Comando = New SqlCommand(Comandino, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione.ToString)
            Try
                Righe = Comando.ExecuteReader()
            Catch ex As Exception
                Errore = True
                Messaggio = ex.Message
            End Try

            If Not (Errore) Then
                With Righe
                    If .HasRows Then
                        .Read()
                        ' As with the hardware year, only the first row counts and the Int32 year
                        ' is narrowed to Int16.
                        RecuperaAnnoUscitaPostazione = .GetInt32(0)
                    Else
                        RecuperaAnnoUscitaPostazione = 0
                    End If
                    .Close()
                End With
            End If
            Connessione.Close()
        End If
        If Errore Then
            MsgBox(My.Resources.Impossibile_recuperare_l_anno_di_uscita_della_postazione _
                   & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & " " & Messaggio, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End If

    End Function
    ''' <summary>
    ''' Reads the organization description and adds it as a tagged root node, then loads branches
    ''' according to the search type. CERCA_POSTAZIONE and CERCA_HARDWARE appear in both lists, so
    ''' they load the system branch and the first area values. CERCA_FORNITORE loads only the system
    ''' branch, and TRASFERISCI_POSTAZIONE loads only the areas. If no row is found, no node is
    ''' added and no message is shown.
    ''' </summary>
    Private Sub CaricaOrganizzazione(Optional ByVal NodoEspandi As TreeNode = Nothing)
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Righe As SqlDataReader
        Dim Errore As Boolean = False
        Dim Messaggio As String = ""
        Dim Comandino As String = ""
        Dim NodoOrganizzazione As TreeNode
        Dim DescrizioneOrganizzazione As String

        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, _
                                                                            NomeDataBase_internal))
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            Messaggio = ex.Message
        End Try

        If Not Errore Then
            ' The Finally block closes the connection even if tree building throws. That exception
            ' is not caught here, so it still reaches the caller.
            Try
            Comandino = "Select DescrizioneOrganizzazione"
            Comandino += " from Organizzazioni"
            Comandino += " where SIDOrganizzazione = @SIDOrganizzazione"
            Comando = New SqlCommand(Comandino, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal.ToString)
            Try
                Righe = Comando.ExecuteReader()
            Catch ex As Exception
                Errore = True
                Messaggio = ex.Message
            End Try

            If Not (Errore) Then
                With Righe
                    If .HasRows Then
                        .Read()
                        ' Trim removes padding around the description before it becomes the node
                        ' text.
                        DescrizioneOrganizzazione = .GetString(0).Trim
                        NodoOrganizzazione = Albero.Nodes.Add(DescrizioneOrganizzazione)
                        ' The tag keeps the server, database and organization GUID, and the
                        ' MostraEspandiNodo overloads match top-level nodes against that GUID.
                        NodoOrganizzazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_ORGANIZZAZIONI)
                        NodoOrganizzazione.Tag.NomeServer = NomeServer_internal
                        NodoOrganizzazione.Tag.NomeDataBase = NomeDataBase_internal
                        NodoOrganizzazione.Tag.SIDOrganizzazione = SIDOrganizzazione_internal
                        ' IndexOfKey returns -1 when the key is not in the list, which leaves the
                        ' node without an icon.
                        NodoOrganizzazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                        NodoOrganizzazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                        If TipoRicercaCorrente_internal = TipoRicerca.CERCA_SERVIZIO_ENTERPRISE _
                           Or TipoRicercaCorrente_internal = TipoRicerca.CERCA_FORNITORE _
                           Or TipoRicercaCorrente_internal = TipoRicerca.CERCA_CONTRATTO _
                           Or TipoRicercaCorrente_internal = TipoRicerca.CERCA_POSTAZIONE _
                           Or TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE Then
                            ' NodoEspandi is forwarded so the system loader can reveal that node
                            ' while the branch is being built; it is Nothing when called from
                            ' ImpostaRicerca.
                            CaricaSistema(NodoOrganizzazione, NodoEspandi)
                        End If
                        If TipoRicercaCorrente_internal = TipoRicerca.CERCA_POSTAZIONE _
                           Or TipoRicercaCorrente_internal = TipoRicerca.TRASFERISCI_POSTAZIONE _
                           Or TipoRicercaCorrente_internal = TipoRicerca.CERCA_HARDWARE _
                           Or TipoRicercaCorrente_internal = TipoRicerca.TRASFERISCI_HARDWARE Then
                            CaricaAreePrimoValore(NodoOrganizzazione)
                        End If
                        ' Expanding after the loaders have run shows the children they just added.
                        NodoOrganizzazione.Expand()
                    End If
                End With
            End If
            Finally
            Connessione.Close()
            End Try
        End If
        ' Any connection or query failure on the organization is reported once, after the
        ' connection has been closed.
        If Errore Then
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database _
                   & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio _
                   & ": " & Messaggio, _
                   MsgBoxStyle.OkOnly, _
                   My.Resources.Attenzione)
        End If
    End Sub

End Class
