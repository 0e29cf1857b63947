' Loads the first workstation of a room into a company-structure tree node and keeps that node's
' children in step with the Postazioni table. The parent node's late-bound Tag supplies the
' connection context and the organisation/area/site/building/floor/room keys, and every child
' created gets the same context copied into its own Tag. The query changes when the room is the
' exit room: only workstations whose last move falls in the parent's AnnoScaricamento are
' returned. Connection failures end in a message box. Query failures add a red access-denied
' child, which the next call removes before it reloads.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.Forms
Imports LanleRixCon.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports BrariDex.MetodiRemoti
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Environment
Imports LanleRix.DBM

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl
#Region "Variabili locali"
#End Region
#Region "Nuovo Trasloco"
    ''' <summary>
    ''' Adds or renames at most one child of NodoPadre, because only the first row of the ordered
    ''' result is read. NodoPadre itself is never reassigned; only its Nodes collection and their
    ''' Tags change. The Tag is late-bound, so every member read from it must exist at run time.
    ''' </summary>
    Private Sub CaricaPostazioni350PrimoValore(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim SQL As String
        Dim SQLCommand As SqlClient.SqlCommand
        Dim SQLConnection As SqlClient.SqlConnection
        Dim SQLDataReader As SqlClient.SqlDataReader
        Dim ErroreSQL As Boolean
        Dim ErroreSQLMessaggio As String = ""
        Dim NomeUtenteAssociato As String
        Dim IconaDinamica As Integer
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim Nodo As TreeNode
        Dim NodoEsistente As Boolean
        Dim Contatore As Integer
        Dim AnnoScaricamento As Object = Nothing
        '-----------------------------------------
        Dim SIDPostazione As Guid
        Dim SIDTipoPostazione As Guid
        Dim DescrizionePostazione As String
        '-----------------------------------------
        NomeServer = NodoPadre.Tag.NomeServer
        ' The connection context is taken from the parent Tag so that the query and the icon
        ' lookup both use the same server and database as the parent.
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        'Elimino eventuali nodi di accesso negato
        For Contatore = NodoPadre.Nodes.Count - 1 To 0 Step -1
            ' The loop runs from the last index down to 0, so removing a node does not shift the
            ' indices still to be visited. This clears any access-denied node left by an earlier
            ' failed read, so that a retry does not stack several of them.
            If NodoPadre.Nodes(Contatore).Tag.TipoNodo = TipoNodoAlberoStruttura.NodoPostazioneErrore Then
                NodoPadre.Nodes(Contatore).Remove()
            End If
        Next
        ' The connection string comes from NomeServer and NomeDataBase, and the connection timeout
        ' was passed when SP was built.
        SQLConnection = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' An open failure is recorded in ErroreSQL and its message instead of being thrown.
            ' The whole query section is then skipped, and only the message box at the end runs.
            SQLConnection.Open()
        Catch excErroreSQL As Exception
            ErroreSQL = True
            ErroreSQLMessaggio = excErroreSQL.Message
        End Try
        '-----------------------------------------------------------------------------------------
        ' SE LA CONNESSIONE E' ANDATA A BUON FINE
        '-----------------------------------------------------------------------------------------
        If Not ErroreSQL Then
            '-----------------------------------------------------------------------
            ' COSTRUZIONE DELLA STRINGA SQL
            '-----------------------------------------------------------------------
            'VIENE MODIFICATO IL MODO DI VISUALIZZARE LE POSTAZIONI, FINORA LE POSTAZIONI 
            'CHE ERANO DEL TIPO PIANO E ROOM, VENIVANO SHOWATE NELLA STRUTTURA AZIENDALE, 
            'COMPORTAVA CHE IN CASO CI SI TROVASSE NELLO STATO DI TRASLOCO SULLA ROOM DI SCARICO, 
            'IL SISTEMA RITORNAVA TUTTE LE PIANO E ROOM VENDUTE QUINDI SI DOVEVA PER FORZA RIPETERE 
            'IL CONSEGNA PER OGNI PIANO E ROOM. PER ELIMINARE QUESTO TEMPO DI OPERATIVITA MORTO
            'VIENE MODIFICATO IL METODO DI VISUALIZZAZIONE RITORNANDO SOLO LE POSTAZIONI CHE SONO ANCORA
            'PRESENTI IN ROOM DI SCARICO MA VENDUTE NELL'ANNO CORRENTE. SE IO HANNO CANCELLATO, SISTEMI DI EGRESSO E ALTRE
            'MOTIVAZIONI L'UTENTE NON DOVRA VEDERE QUESTE POSTAZIONI. LA LISTA È DINAMICA.
            If NodoPadre.Tag.SIDRoom = FunzioniRentador.GUID_ROOM_USCITA Then
                '-----------------------------------------------------------------------------------------
                ' SEZIONE IN CUI VENGONO REINIZIALIZZATE TUTTI LE WORKSTATION DI USCITA
                '-----------------------------------------------------------------------------------------
                SQL = "Select SIDPostazione, SIDTipoPostazione, DescrizionePostazione, suser_sname(SIDUtenteDominioAssociato)"
                ' This branch is taken only for the fixed exit room GUID. It is the only place
                ' AnnoScaricamento is read, so in the other branch AnnoScaricamento stays Nothing.
                SQL += " from Postazioni"
                SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                SQL += "   and SIDArea = @SIDArea"
                SQL += "   and SIDSito = @SIDSito"
                SQL += "   and SIDBuilding = @SIDBuilding"
                SQL += "   and SIDPiano = @SIDPiano"
                SQL += "   and SIDRoom = @SIDRoom"
                ' The two fixed workstation GUIDs from FunzioniRentador are never listed as
                ' children, in either branch.
                SQL += "   and SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                SQL += "   and SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                AnnoScaricamento = NodoPadre.Tag.AnnoScaricamento
                ' The filter compares the year of the value returned by dbo.FNWorkstationLastMove
                ' for each row with @AnnoScaricamento. Workstations whose last move falls in
                ' another year are left out of the exit room list.
                SQL &= "   and year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione)) = @AnnoScaricamento"
                SQL += " order by DescrizionePostazione"
            Else
                '-----------------------------------------------------------------
                ' SEZIONE DELLA COSTRUZIONE DELLA STRINGA SQL PER LE WORSTATION 
                ' CHE NON SI TROVANO IN ROOM DI USCITA
                '-----------------------------------------------------------------
                SQL = "Select SIDPostazione, SIDTipoPostazione, DescrizionePostazione, suser_sname(SIDUtenteDominioAssociato)"
                ' Outside the exit room the filter is the same location match and the same two
                ' exclusions, with no year condition.
                SQL += " from Postazioni"
                SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
                SQL += "   and SIDArea = @SIDArea"
                SQL += "   and SIDSito = @SIDSito"
                SQL += "   and SIDBuilding = @SIDBuilding"
                SQL += "   and SIDPiano = @SIDPiano"
                SQL += "   and SIDRoom = @SIDRoom"
                SQL += "   and SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                SQL += "   and SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                SQL += " order by DescrizionePostazione"
            End If
            '-----------------------------------------------------------------------
            ' ESECUZIONE QUERY LANLERIX
            '-----------------------------------------------------------------------
            SQLCommand = New SqlClient.SqlCommand(SQL, SQLConnection)
            ' Every key comes from the parent Tag as a parameter. AddWithValue infers the SQL type
            ' from each value's run-time type.
            SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
            SQLCommand.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea)
            SQLCommand.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito)
            SQLCommand.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding)
            SQLCommand.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano)
            SQLCommand.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom)
            ' The parameter is added only when a value was read from the Tag. In the non-exit
            ' branch the query text has no @AnnoScaricamento placeholder, so nothing else is
            ' needed there.
            If AnnoScaricamento IsNot Nothing Then
                SQLCommand.Parameters.AddWithValue("@AnnoScaricamento", AnnoScaricamento)
            End If
            '-----------------------------------------------------------------------
            ' SCRITTURA DEL CONTENUTO DELLE POSTAZIONI
            '-----------------------------------------------------------------------
            Try
                ' A failure here, such as missing rights on the table, sets ErroreSQL and leaves
                ' SQLDataReader as Nothing. That routes control to the access-denied node below.
                SQLDataReader = SQLCommand.ExecuteReader
            Catch excErroreSQL As Exception
                ErroreSQL = True
                ErroreSQLMessaggio = excErroreSQL.Message
            End Try
            '-----------------------------------------------------------------------
            ' SE LA QUERY E' STATA SCRITTA SENZA PROBLEMI
            '-----------------------------------------------------------------------
            Try
            ' The Finally block closes the reader and the connection on every path out of this
            ' block, including an exception while the tree is being built.
            If Not ErroreSQL Then
                With SQLDataReader
                    '-----------------------------------------------------------------------
                    ' SE CI SONO POSTAZIONI SULLA ROOM
                    '-----------------------------------------------------------------------
                    If .HasRows Then
                        ' Read is called once, so only the first workstation in
                        ' DescrizionePostazione order is loaded. Any further rows are discarded
                        ' when the reader closes.
                        .Read()
                        SIDPostazione = .GetGuid(0)
                        SIDTipoPostazione = .GetGuid(1)
                        DescrizionePostazione = .GetString(2).Trim
                        'GESTISCE L'ASSET VUOTO QUANDO LA WS NON È STATA ANCORA CONSEGNATA
                        Try
                            ' suser_sname can return NULL, and GetString throws on a NULL column.
                            ' The catch turns that case into an empty user name.
                            NomeUtenteAssociato = .GetString(3).Trim
                        Catch excErrore As Exception
                            NomeUtenteAssociato = ""
                        End Try
                        If NomeUtenteAssociato <> "" Then
                            DescrizionePostazione = DescrizionePostazione & " (" & NomeUtenteAssociato & ")"
                        End If
                        '-----------------------------------------------------------------------
                        ' VERIFICA L'INTEGRITA DEI DATI RITORNATI DALL'INTERROGAZIONE
                        ' QUERY NELLA TABELLA POSTAZIONI
                        '-----------------------------------------------------------------------
                        Nodo = NodoPadre.FirstNode
                        ' NodoEsistente records whether a child with the same SIDPostazione was
                        ' found. If none was, a new child is added after the scan.
                        NodoEsistente = False
                        '-----------------------------------------------------------------------
                        ' SE NON CI SONO PIANO E ROOM
                        '-----------------------------------------------------------------------
                        If NodoPadre.FirstNode Is Nothing Then
                            ' With no children there is nothing to match against, so the node is
                            ' added directly.
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizionePostazione)
                            ' AGGIUNTA DEL CODICE PER LA GESTIONE DELLE ICONE DINAMICHE
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoPostazione)
                            ' The icon code is chosen per workstation type and used as the image
                            ' index for both the normal and the selected state.
                            IconaDinamica = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer, NomeDataBase, NodoPadre.Tag.SIDOrganizzazione, SIDTipoPostazione)
                            NodoFiglio.ImageIndex = IconaDinamica
                            NodoFiglio.SelectedImageIndex = IconaDinamica
                            ' The parent's context and location keys are copied into the child
                            ' Tag, so the child carries everything a later query on it needs.
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                            NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoFiglio.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            NodoFiglio.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            NodoFiglio.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                            NodoFiglio.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                            NodoFiglio.Tag.SIDRoom = NodoPadre.Tag.SIDroom
                            NodoFiglio.Tag.SIDPostazione = SIDPostazione
                        Else
                            '-----------------------------------------------------------------------
                            ' SE CI SONO PIANO E ROOM
                            '-----------------------------------------------------------------------
                            For Contatore = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Contatore only bounds the number of steps, while Nodo walks the
                                ' sibling chain through NextNode. The GUIDs are compared as
                                ' strings. There is no Exit For, so every child is checked: each
                                ' match is renamed, and NodoFiglio ends on the last one. Every
                                ' child's Tag must expose SIDPostazione for this late-bound read.
                                If Nodo.Tag.SIDPostazione.ToString = SIDPostazione.ToString Then
                                    NodoEsistente = True
                                    '-----------------------------------------------------------------------
                                    ' SE ESISTE UN NODO CON LO STESSO SID POSTAZIONE
                                    '-----------------------------------------------------------------------
                                    NodoFiglio = Nodo
                                    NodoFiglio.Text = DescrizionePostazione
                                End If
                                Nodo = Nodo.NextNode
                            Next Contatore
                            '-----------------------------------------------------------------------
                            ' SE NON ESISTE UN NODO CON LO STESSO SID POSTAZIONE
                            '-----------------------------------------------------------------------
                            If Not NodoEsistente Then
                                ' No existing child carries this SIDPostazione, so a new node is
                                ' built with exactly the same Tag setup as the empty-parent case.
                                NodoFiglio = NodoPadre.Nodes.Add(DescrizionePostazione)
                                ' AGGIUNTA DEL CODICE PER LA GESTIONE DELLE ICONE DINAMICHE
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoPostazione)
                                IconaDinamica = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer, NomeDataBase, NodoPadre.Tag.SIDOrganizzazione, SIDTipoPostazione)
                                NodoFiglio.ImageIndex = IconaDinamica
                                NodoFiglio.SelectedImageIndex = IconaDinamica
                                NodoFiglio.Tag.NomeServer = NomeServer
                                NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoFiglio.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                NodoFiglio.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                NodoFiglio.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                NodoFiglio.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                NodoFiglio.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                NodoFiglio.Tag.SIDPostazione = SIDPostazione
                            End If
                        End If
                    End If
                    ' The reader is closed here on the success path. The Finally block closes it
                    ' again only if it is still referenced.
                    .Close()
                End With
            Else
                '-----------------------------------------------------------------------
                ' VIENE VISUALIZZATO L'ERRORE IN CUI L'UTENTE NON HA LE AUTORIZZAZIONI
                ' PER VISUALIZZARE LE POSTAZIONI AFFERENTI ALLA ROOM
                '-----------------------------------------------------------------------
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                ' The red text and the NodoPostazioneErrore type mark this node so that the
                ' cleanup loop at the start of the next call can find and remove it.
                NodoFiglio.ForeColor = Color.Red
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoPostazioneErrore)
                ' The image index is looked up by key in the dynamic image list, and IndexOfKey
                ' gives -1 when the key is absent.
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
            End If
            Finally
                ' SQLDataReader is Nothing when ExecuteReader failed, hence the check. The
                ' connection is closed in every case where this block was reached.
                If SQLDataReader IsNot Nothing Then SQLDataReader.Close()
                SQLConnection.Close()
            End Try
        Else
            ' This runs only when the connection could not be opened. It shows the localized
            ' heading text followed by ": " and the exception message.
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & ErroreSQLMessaggio, MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
        End If
    End Sub


#End Region

End Class
