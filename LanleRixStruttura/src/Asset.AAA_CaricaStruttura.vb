' Loads or refreshes the top-level node for one SQL Server database in the Albero tree. It opens a
' connection and classifies the database by its structure version and by the minimum console
' version the database reports. It then reuses the root node whose Tag matches the server and
' database, or adds a new one. That node gets a TipoNodo state, the version, the error text and an
' icon. After a successful open the node's children are cleared, and only a supported database has
' its subtree rebuilt by the Carica helpers. Nothing is done unless ControlloConnesso_internal is
' set, and the wait cursor and the connection are released in the Finally block.
#Region "Imports"

Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures

#End Region

Partial Public Class Asset
    Inherits UserControl

#Region "Variabili e Proprietà Private"

#End Region

#Region "Proprietà Pubbliche"

#Region "controlloconnesso"

#End Region

#Region "Icone"


#End Region

#End Region

#Region "Metodi Privati"

    ''' <summary>
    ''' Returns False when the connection cannot be built or opened, or when the Configurazione
    ''' count or the FNVersioneMinimaConsole query throws. Returns True when
    ''' ControlloConnesso_internal is False, because nothing is attempted then.
    ''' MostraMessaggiModificaStruttura matters only on an open failure: True shows a message, False
    ''' marks the node inaccessible. NonVisualizzareScadenzaLicenzaFinoAData is copied into every
    ''' Tag this method builds.
    ''' </summary>
    Private Function AAA_CaricaStruttura(NomeServer As String, NomeDataBase As String, EspandiSiNo As Boolean, MostraMessaggiModificaStruttura As Boolean, NonVisualizzareScadenzaLicenzaFinoAData As Date) As Boolean
        Dim i As Integer


        ' Receives the matching root found by the search below. It is read only when
        ' OriginePresente is True, so this initial New TreeNode is never attached to the tree.
        Dim NodoTemp As New TreeNode

        Dim NodoProprioServer As New TreeNode


        Dim NodoTemporaneo As TreeNode

        Dim OriginePresente As Boolean

        Dim Conn As New SqlConnection
        Dim cmd As SqlCommand
        Dim myReader As SqlDataReader
        Dim ErroreConnessione As Boolean = False
        Dim DescrizioneErrore As String
        Dim SingCom As String
        Dim Errore As String = ""
        Dim VersioneDataBase As Version 'V.  di struttura database
        Dim DatabaseNonSupportato As Boolean = False
        Dim DatabaseAggiornabile As Boolean = False
        Dim VersioneMinimaConsole As Version
        Dim VersioneMinimaConsoleStringa As String = ""
        Dim CellaDataTable As Integer = 0
        ' Console Major.Minor with Build 0. Only its Major and Minor are compared, and only
        ' against databases older than 3.0.0.1.
        Dim VersioneMassimaBD2500V3 As New Version(VersioneLanleRixConsole_internal.Major, VersioneLanleRixConsole_internal.Minor, 0)
        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        Dim VersioneMassimaConsole As Version
        If VersioneLanleRixConsole_internal.Revision <> 0 Then
            'Il secondo livello di revisione serve solo nell'assembly declare
            'la varibile VersioneLanleRixConsole_internal striscia via la revision
            'in modo che la aggiornabilita sia implicita
            VersioneMassimaConsole = New Version(VersioneLanleRixConsole_internal.Major, VersioneLanleRixConsole_internal.Minor, VersioneLanleRixConsole_internal.Build + 1)
        Else
            VersioneMassimaConsole = VersioneLanleRixConsole_internal
        End If

        OriginePresente = False

        ' When the control is not connected, the whole body is skipped and the function returns
        ' True.
        If ControlloConnesso_internal Then
            'mouse
            Cursor = Cursors.WaitCursor

            'cerco il nodo principale server.Database
            Try
                ' Nodes(0) throws on an empty tree. The flag set in the Catch only skips the
                ' search below, and it is cleared again before connecting.
                NodoTemporaneo = Albero.Nodes(0)
            Catch ex As Exception
                ErroreConnessione = True
            End Try

            If ErroreConnessione = False Then
                NodoTemporaneo = Albero.Nodes(0)
                OriginePresente = False
                While NodoTemporaneo IsNot Nothing
                    ' Tag is late bound and compared by NomeServer and NomeDataBase, ignoring
                    ' case. The loop does not stop on a match, so if two roots match, the later
                    ' one wins.
                    If NodoTemporaneo.Tag.NomeServer.ToString.ToUpper = NomeServer.ToUpper And NodoTemporaneo.Tag.NomeDataBase.ToString.ToUpper = NomeDataBase.ToUpper Then
                        OriginePresente = True
                        NodoTemp = NodoTemporaneo
                    End If

                    NodoTemporaneo = NodoTemporaneo.NextNode
                End While
            End If


            'connessione a database
            '--------------------------------------------------------------------------------------
            ErroreConnessione = False

            Try
                ' If the connection string cannot be built, the error is shown at once and
                ' everything else is skipped, including the Finally block. That is why the cursor
                ' is reset here.
                Conn = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))
            Catch ex As Exception
                ErroreConnessione = True
                Cursor = Cursors.Default
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            'apro la connessione
            '----------------------------------------------------------------------------
            If Not ErroreConnessione Then
                ' The Finally closes the connection and restores the default cursor on every
                ' outcome, including an Open failure. SqlConnection.Close on a connection that
                ' never opened does not throw.
                Try

                Try
                    ' An Open failure is not shown here. Its message is kept in DescrizioneErrore
                    ' and is either shown or stored on an inaccessible node by the Else branch at
                    ' the end.
                    Conn.Open()
                Catch ex As Exception
                    ErroreConnessione = True
                    DescrizioneErrore = ex.Message
                End Try

                If Not ErroreConnessione Then

                    'database aggiornabile o non supportato
                    '-----------------------------------------
                    VersioneDataBase = sp.VersioneCompletaDatabase(NomeServer, NomeDataBase)
                    ' Starts as "no error". Each classification branch below may replace it with
                    ' the reason shown to the user or stored in the node Tag.
                    DescrizioneErrore = My.Resources.Nessun_errore_riscontrato

                    Select Case VersioneDataBase
                        Case New Version(0, 0, 0, 0)
                            DatabaseNonSupportato = True

                            If sp.IsLogiXDB(NomeServer, NomeDataBase, Errore) Then
                                DescrizioneErrore = My.Resources.Il_database_sembra_essere_un_database_LanleRix_ma_il_numero_di_versione_riportato_è_0_0_0
                            Else
                                DescrizioneErrore = My.Resources.Il_database_non_sembra_essere_un_database_di_LanleRix_L_errore_riportato_da_IsLogiXDB_è & ": " & Errore
                            End If


                        Case Is < New Version(3, 0, 0, 1)

                            If VersioneDataBase.Major > VersioneMassimaBD2500V3.Major Then

                                DatabaseNonSupportato = True
                                DescrizioneErrore = My.Resources.Questa_versione_di_LanleRix_Console_non_è_in_grado_di_gestire_il_database_selezionato_Aggiornare_la_console_con_una_versione_più_recente_e_ripetere_l_operazione

                            ElseIf VersioneDataBase.Major = VersioneMassimaBD2500V3.Major And VersioneDataBase.Minor > VersioneMassimaBD2500V3.Minor Then

                                ' This is the only place DatabaseAggiornabile is set. The subtree
                                ' is still loaded afterwards, because DatabaseNonSupportato stays
                                ' False.
                                DatabaseAggiornabile = True
                                DescrizioneErrore = My.Resources.Il_database_ha_un_valore_MinorVersion_maggiore_rispetto_a_quello_di_LanleRix_Console_Alcune_funzioni_del_server_potrebbero_presentare_risultati_diversi_o_non_essere_disponibili

                            End If

                        Case Else

                            'Controllo la presenza della tabella Configurazione
                            SingCom = "select count(*) from Configurazione"
                            cmd = New SqlCommand(SingCom, Conn)
                            Try
                                myReader = cmd.ExecuteReader()
                            Catch ex As Exception
                                ' Setting ErroreConnessione here does not leave the branch already
                                ' entered. The node is still classified and loaded; only the
                                ' return value becomes False.
                                ErroreConnessione = True
                                DescrizioneErrore = ex.Message
                            End Try

                            If Not ErroreConnessione Then

                                With myReader
                                    If .HasRows Then
                                        .Read()
                                        CellaDataTable = .GetInt32(0)
                                    End If

                                    ' The reader is closed before the next command because this
                                    ' same connection runs another query, and by default it allows
                                    ' only one open reader.
                                    .Close()
                                End With
                            End If

                            If CellaDataTable = 0 Then

                                ' Below 3.5.0 the missing configuration is only reported. From
                                ' 3.5.0 the user is offered a restore through
                                ' SPConfigurazioneReimposta. Either way the classification
                                ' continues unchanged.
                                If VersioneDataBase < New Version(3, 5, 0) Then

                                    MsgBox(My.Resources.È_stato_riscontrato_un_errore_durante_il_caricamento_della_connessione_al_database & " " & NomeServer & "\" & NomeDataBase & ". " & My.Resources.La_configurazione_del_database_non_è_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    MsgBox(My.Resources.Fino_a_quando_non_sarà_disponibile_una_nuova_configurazione_il_database_non_potrà_essere_modificato & ". " & My.Resources.Si_prega_di_contattare_un_amministratore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                                Else

                                    If MsgBox(My.Resources.È_stato_riscontrato_un_errore_durante_il_caricamento_della_connessione_al_database & " " & NomeServer & "\" & NomeDataBase & ". " & My.Resources.La_configurazione_del_database_non_è_presente & ". " & My.Resources.Vuoi_ripristinarla, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                                        ' The outcome is read afterwards from sp.ErroreProcedura
                                        ' and sp.DescrizioneErrore, not from a return value.
                                        sp.SPConfigurazioneReimposta(NomeServer, NomeDataBase, False)
                                        If Not sp.ErroreProcedura Then
                                            MsgBox(My.Resources.La_configurazione_del_database_è_stata_ripristinata, MsgBoxStyle.Exclamation)
                                        Else
                                            MsgBox(sp.DescrizioneErrore, MsgBoxStyle.Exclamation)
                                            MsgBox(My.Resources.La_configurazione_del_database_non_è_stata_ripristinata & ". " & My.Resources.Fino_a_quando_non_sarà_disponibile_una_nuova_configurazione_il_database_non_potrà_essere_modificato & ". " & My.Resources.Si_prega_di_contattare_un_amministratore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        End If

                                    Else

                                        MsgBox(My.Resources.La_configurazione_del_database_non_è_stata_ripristinata & ". " & My.Resources.Fino_a_quando_non_sarà_disponibile_una_nuova_configurazione_il_database_non_potrà_essere_modificato & ". " & My.Resources.Si_prega_di_contattare_un_amministratore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                                    End If
                                End If
                            End If

                            Dim ErroreVersioneMinima As Boolean = False
                            ' The database itself states, as a string from this scalar function,
                            ' the oldest console version allowed to manage it.
                            SingCom = "Select dbo.FNVersioneMinimaConsole()"
                            cmd = New SqlCommand(SingCom, Conn)
                            Try
                                myReader = cmd.ExecuteReader()
                            Catch ex As Exception
                                ErroreVersioneMinima = True
                                ' This also turns the return value to False. The minimum version
                                ' then falls back to 0.0.0 below, which marks the database
                                ' unsupported.
                                ErroreConnessione = True
                                DescrizioneErrore = ex.Message
                            End Try

                            If Not ErroreVersioneMinima Then

                                With myReader

                                    If .HasRows Then
                                        .Read()
                                        ' The string is trimmed and parsed. An unparsable value
                                        ' falls back to 0.0.0 like a missing one, and the earlier
                                        ' DescrizioneErrore text is kept in that case.
                                        VersioneMinimaConsoleStringa = Trim(.GetString(0))
                                        Try
                                            VersioneMinimaConsole = New Version(VersioneMinimaConsoleStringa)
                                        Catch ex As Exception
                                            VersioneMinimaConsole = New Version(0, 0, 0)
                                        End Try

                                    Else
                                        DescrizioneErrore = My.Resources.Impossibile_determinare_il_livello_di_compatibilità_del_database_La_funzione_dboFNVersioneMinimaConsole_non_ha_restituito_alcun_valore
                                        VersioneMinimaConsole = New Version(0, 0, 0)
                                    End If

                                    ' Closed for the same one-open-reader reason as the count
                                    ' query, before the later calls that use the node.
                                    .Close()
                                End With
                            Else
                                VersioneMinimaConsole = New Version(0, 0, 0)
                            End If

                            ' The 0.0.0 case must stay first: 0.0.0 is also below the ceiling and
                            ' would otherwise be accepted. A minimum above VersioneMassimaConsole
                            ' blocks this console. Otherwise the database is supported, and any
                            ' earlier error text, including a count-query failure, is reset to "no
                            ' error".
                            Select Case VersioneMinimaConsole

                                Case New Version(0, 0, 0)

                                    DatabaseNonSupportato = True

                                Case Is > VersioneMassimaConsole

                                    DatabaseNonSupportato = True
                                    DescrizioneErrore = My.Resources.Questa_versione_di_LanleRix_Console_non_è_in_grado_di_gestire_il_database_selezionato_Aggiornare_la_console_con_una_versione_più_recente_e_ripetere_l_operazione_Valore_minimo_richiesto_per_LanleRix_Console & " " & VersioneMinimaConsole.ToString & "."

                                Case Is <= VersioneMassimaConsole

                                    DatabaseNonSupportato = False
                                    DescrizioneErrore = My.Resources.Nessun_errore_riscontrato


                            End Select

                    End Select


                    'aggiungo nodo server al livello principale albero
                    '----------------------------------------------------------------------------

                    If Not OriginePresente Then

                        'non esiste: lo aggiungo
                        NodoProprioServer = Albero.Nodes.Add(NomeServer & "\" & NomeDataBase)

                    Else

                        'esiste: trovato prima
                        NodoProprioServer = NodoTemp

                    End If


                    'database non supportato
                    '----------------------------------------------------------------------------
                    If DatabaseNonSupportato Then

                        ' NodoProprioServer is now either the root found by the search or a new
                        ' root with the text server\database. In both cases its Tag is replaced,
                        ' so any earlier state on a reused node is discarded.
                        NodoProprioServer.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServerNonSupportato)

                        NodoProprioServer.Tag.NomeServer = NomeServer
                        NodoProprioServer.Tag.NomeDataBase = NomeDataBase
                        NodoProprioServer.Tag.NonVisualizzareScadenzaLicenzaFinoAData = NonVisualizzareScadenzaLicenzaFinoAData
                        NodoProprioServer.Tag.VersioneDataBase = New Version(VersioneDataBase.Major, VersioneDataBase.Minor, VersioneDataBase.Build)
                        NodoProprioServer.Tag.ErroreConnessione = DescrizioneErrore

                        NodoProprioServer.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_CRITICO)
                        NodoProprioServer.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_CRITICO)

                    ElseIf DatabaseAggiornabile Then

                        NodoProprioServer.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServerAggiornabile)

                        NodoProprioServer.Tag.NomeServer = NomeServer
                        NodoProprioServer.Tag.NomeDataBase = NomeDataBase
                        NodoProprioServer.Tag.NonVisualizzareScadenzaLicenzaFinoAData = NonVisualizzareScadenzaLicenzaFinoAData
                        NodoProprioServer.Tag.VersioneDataBase = New Version(VersioneDataBase.Major, VersioneDataBase.Minor, VersioneDataBase.Build)
                        NodoProprioServer.Tag.ErroreConnessione = DescrizioneErrore
                        ' Aggiornabile and supported nodes also get the application configuration
                        ' read through LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale. An
                        ' unsupported node does not.
                        NodoProprioServer.Tag.ConfigurazioneLanleRix = sp.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDataBase)

                        NodoProprioServer.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_ALLARME)
                        NodoProprioServer.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_ALLARME)

                        'database supportato
                        '----------------------------------------------------------------------------
                    Else

                        If VersioneDataBase < New Version(3, 0, 0, 1) Then

                            NodoProprioServer.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServerLegacy)
                            NodoProprioServer.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_LEGACY)
                            NodoProprioServer.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_LEGACY)

                            NodoProprioServer.Tag.ConfigurazioneLanleRix = sp.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDataBase)

                        ElseIf VersioneDataBase < VersioneAssemblyAllegatoPiùRecente Then

                            NodoProprioServer.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServerAggiornato)
                            NodoProprioServer.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_AGGIORNABILE)
                            NodoProprioServer.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_AGGIORNABILE)

                            NodoProprioServer.Tag.ConfigurazioneLanleRix = sp.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDataBase)

                        Else

                            NodoProprioServer.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServerAggiornato)
                            NodoProprioServer.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER)
                            NodoProprioServer.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER)

                            NodoProprioServer.Tag.ConfigurazioneLanleRix = sp.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDataBase)

                        End If

                        'carico nodo
                        NodoProprioServer.Tag.VersioneDataBase = New Version(VersioneDataBase.Major, VersioneDataBase.Minor, VersioneDataBase.Build)
                        ' These fields are set after whichever branch above created the Tag, so
                        ' they apply to all three supported kinds.
                        NodoProprioServer.Tag.NomeServer = NomeServer
                        NodoProprioServer.Tag.NomeDataBase = NomeDataBase
                        NodoProprioServer.Tag.NonVisualizzareScadenzaLicenzaFinoAData = NonVisualizzareScadenzaLicenzaFinoAData
                        NodoProprioServer.Tag.ErroreConnessione = DescrizioneErrore

                    End If

                    'elimino temporaneamente i nodi sottostanti
                    '----------------------------------------------------------------------------
                    NodoTemporaneo = NodoProprioServer.FirstNode

                    ' Children are cleared on every path that opened the connection, even for an
                    ' unsupported database. After that, only a supported database is rebuilt. The
                    ' rebuild calls CaricaProtezioneServer, CaricaConnettori, CaricaQueryRentador,
                    ' CaricaStrumentiGlobali and CaricaOrganizzazioni in that order, then expands
                    ' the node when EspandiSiNo is True.
                    If Not NodoTemporaneo Is Nothing Then

                        ' Both indices are taken before any removal. Since the first child has
                        ' index 0, the loop runs once per child.
                        Dim NodoUltimo As Integer = NodoProprioServer.LastNode.Index
                        Dim NodoPrimo As Integer = NodoProprioServer.FirstNode.Index


                        ' Trace with children A, B, C (indices 0 to 2): i=0 steps to B and removes
                        ' A, i=1 steps to C and removes B, i=2 removes C without stepping. The
                        ' next sibling must be fetched before Remove, because a removed node no
                        ' longer links to its former siblings.
                        For i = NodoPrimo To NodoUltimo
                            Dim NodoDaRimuovere As TreeNode = NodoTemporaneo

                            If i <> NodoUltimo Then

                                NodoTemporaneo = NodoTemporaneo.NextNode

                            End If

                            NodoDaRimuovere.Remove()
                        Next

                    End If '------------------------------------------------------------------

                    'database supportato (ricarico integralmente)
                    '----------------------------------------------------------------------------
                    If Not DatabaseNonSupportato Then

                        'protezione server
                        CaricaProtezioneServer(NodoProprioServer)

                        'connettori
                        CaricaConnettori(NodoProprioServer)

                        'query rentador
                        CaricaQueryRentador(NodoProprioServer)

                        'strumenti globali
                        CaricaStrumentiGlobali(NodoProprioServer)

                        'caricamento nodi organizzazione
                        CaricaOrganizzazioni(NodoProprioServer, Nothing)

                        'espandi
                        If EspandiSiNo Then NodoProprioServer.Expand()

                    End If

                Else

                    'errore connessione (non è permesso espandere il nodo)
                    If MostraMessaggiModificaStruttura Then

                        ' With MostraMessaggiModificaStruttura True, an open failure is only
                        ' reported. No node is added or changed, and an existing node keeps its
                        ' children and Tag.
                        MsgBox(My.Resources.Si_è_verificato_un_errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    Else

                        ' Otherwise the node is found or added exactly as in the connected path.
                        If Not OriginePresente Then

                            'non esiste: lo aggiungo
                            NodoProprioServer = Albero.Nodes.Add(NomeServer & "\" & NomeDataBase)

                        Else

                            'esiste: trovato prima
                            NodoProprioServer = NodoTemp

                        End If


                        ' Marked ServerInaccessibile with version 0.0.0 and the open error. Unlike
                        ' the connected path, its existing children are not removed.
                        NodoProprioServer.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServerInaccessibile)

                        NodoProprioServer.Tag.NomeServer = NomeServer
                        NodoProprioServer.Tag.NomeDataBase = NomeDataBase
                        NodoProprioServer.Tag.NonVisualizzareScadenzaLicenzaFinoAData = NonVisualizzareScadenzaLicenzaFinoAData
                        NodoProprioServer.Tag.VersioneDataBase = New Version(0, 0, 0)
                        NodoProprioServer.Tag.ErroreConnessione = DescrizioneErrore

                        NodoProprioServer.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_VIETATO)
                        NodoProprioServer.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVER_VIETATO)

                    End If

                End If

                Finally
                Conn.Close()
                'mouse
                Cursor = Cursors.Default
                End Try

            End If ' --------------------------------------------------------------------------------------

        End If

        ' False reports any failure recorded in ErroreConnessione, even where the node was still
        ' loaded. True also covers the not-connected case and databases classified as unsupported
        ' or aggiornabile without a query error.
        Return (Not ErroreConnessione)

    End Function

#End Region

End Class
