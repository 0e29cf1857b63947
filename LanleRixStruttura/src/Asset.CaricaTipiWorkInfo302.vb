' Builds parts of a tree view from a SQL Server database: the work info types of an organization,
' and a connectors folder. Each routine reads server, database, configuration, version and
' organization from the parent node's Tag. It then opens its own connection and runs parameterized
' queries. Child nodes are matched on SIDTipoWorkInfo, so a repeated load renames existing nodes
' instead of duplicating them. The full loader first strips informational placeholders, can drive
' a progress bar from a count query, and wraps its work in BeginUpdate/EndUpdate and cursor
' events. The connectors folder is added only for sysadmin or db_owner members and is filled by a
' loader chosen from the database version.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Forms
Imports LanleRix.DBM
Imports LanleRix.ModuliComuni.Enumerazioni
Imports LanleRix.ModuliComuni.Funzioni
Partial Public Class Asset
    Inherits UserControl

#Region "Dichiarazioni"

#End Region

    ''' <summary>
    ''' Rebuilds the work info types of the organization under NodoPadre. The parent's Tag is read
    ''' late-bound and must expose NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase, SIDOrganizzazione and NodoAperto, or the call fails at run time.
    ''' </summary>
    Private Sub CaricaTipiWorkInfo302(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version
        ' Indice serves two purposes: the position counter in the placeholder sweep below, and
        ' later the progress bar counter once it is reset to zero.
        Dim Indice As Long
        Dim IndeceFinale As Long
        Dim TrovatoNodo As Boolean
        Dim NodoCorrente As TreeNode
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader
        Dim Errore As Boolean
        Dim MessaggioErrore As String
        Dim SQL As String
        Dim IDTipoWorkInfo As System.Guid
        Dim NomeTipoWorkInfo As String
        Dim NumeroRecord As Long
        Dim CaricamentoIniziato As Boolean
        'Classe che gestisce le procedure sulle connessioni con il database SqlServer
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Set before any query runs, so the parent counts as opened even when the connection or
        ' the queries later fail.
        NodoPadre.Tag.NodoAperto = True

        ' The hourglass event and BeginUpdate are matched by EndUpdate and MostraCursoreDefault in
        ' the Finally block, so the tree repaints and the cursor is restored even if an exception
        ' leaves the method.
        RaiseEvent MostraCursoreClessidra()
        Albero.BeginUpdate()
        Try

        'Utilizzo le informazioni accodate al Tag del nodo padre
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase

        'Elimino tutti gli eventuali sotto-nodi di carattere informativo (tipo "Caricamento in corso...")
        If Not NodoPadre.FirstNode Is Nothing Then
            ' NodoCorrente moves to the next sibling before Nodo is removed, so a removal never
            ' loses the place in the sibling chain. IndeceFinale is taken before any removal, so
            ' the loop runs once per original child. Example: children 0,1,2 with child 1 a
            ' placeholder; on the second pass NodoCorrente moves to child 2 first, then child 1 is
            ' removed. On the last pass NextNode is not read.
            NodoCorrente = NodoPadre.FirstNode
            IndeceFinale = NodoPadre.LastNode.Index
            For Indice = NodoPadre.FirstNode.Index To IndeceFinale
                Nodo = NodoCorrente
                If Indice <> IndeceFinale Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                ' Late-bound, so every child's Tag must expose TipoNodo.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.SottoNodoInformativo Then
                    Nodo.Remove()
                End If
            Next
        End If

        'Apro la connessione con il server e il database
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ' An open failure is stored in Errore and MessaggioErrore instead of being thrown, so
            ' the message box at the end of the Try can report it.
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Errore = False Then
            'Carico tutti i tipi di work info dell'organizzazione corrente

            'Eseguo la query per determinare il numero di record che verranno caricati
            'in modo da regolare la progress bar (se abilitata)
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                CaricamentoIniziato = True
                ProgressBarCaricamentoDati_internal.Visible = True
                SQL = "Select count(*) as NumeroRecord"
                SQL = SQL & " from TipiWorkInfo"
                SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                Comando = New SqlCommand(SQL, Connessione)
                ' The organization SID is sent as its string form through AddWithValue.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Lettore = Comando.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try
                If Errore = False Then
                    With Lettore
                        ' count(*) returns a single int row, which GetInt32 reads into the bar's
                        ' Maximum.
                        If .HasRows = True Then
                            .Read()
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader is closed before the next command runs on the same
                        ' connection, because a SqlConnection allows only one open reader unless
                        ' multiple active result sets are enabled.
                        .Close()
                    End With
                Else
                    ' When the count query fails, a red access-denied node is added as a
                    ' placeholder. Errore stays True, so the main query below is skipped.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SottoNodoInformativo)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG_VIETATO)
                End If
            Else
                CaricamentoIniziato = False
                Errore = False
            End If
            If Errore = False Then
                If CaricamentoIniziato = True Then
                    ' Indice still holds the last value from the placeholder sweep, so it is reset
                    ' before it counts rows.
                    Indice = 0
                    ProgressBarCaricamentoDati_internal.Value = Indice
                End If

                SQL = "Select SIDTipoWorkInfo, DescrizioneTipoWorkInfo"
                SQL = SQL & " from TipiWorkInfo"
                SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Sorting by description puts nodes in alphabetical order on a first load. On a
                ' reload, existing nodes keep their place and only unknown types are appended at
                ' the end.
                SQL = SQL & " order by DescrizioneTipoWorkInfo"
                Comando = New SqlCommand(SQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Lettore = Comando.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try
                If Errore = False Then
                    With Lettore
                        If .HasRows = True Then
                            Do While .Read()
                                If CaricamentoIniziato = True Then
                                    Indice = Indice + 1
                                    ' Keeps Value within Maximum if rows appear between the count
                                    ' and this query. Example: with Maximum 5, a sixth row leaves
                                    ' Value at 5.
                                    If Indice <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Indice
                                    End If
                                End If
                                IDTipoWorkInfo = .GetGuid(0)
                                NomeTipoWorkInfo = Trim(.GetString(1))
                                ' The system type's row is shown with the localized "not defined"
                                ' text instead of its stored description.
                                If IDTipoWorkInfo = FunzioniRentador.GUID_SISTEMA Then
                                    NomeTipoWorkInfo = My.Resources.Tipo_WorkInfo_non_definito
                                End If
                                'Scorre tutti i nodi di primo livello. Se ne trova uno con lo stesso ID lo aggiorna, 
                                'se non ne trova viene creato
                                NodoCorrente = NodoPadre.FirstNode
                                TrovatoNodo = False
                                ' With no children there is nothing to match, so the node is
                                ' created directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(NomeTipoWorkInfo)
                                    ' The new node's Tag copies the connection context and
                                    ' organization from the parent, so later loads under this node
                                    ' can read them from its own Tag.
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ListaTipiWorkInfo)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDatabase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDatabase
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDTipoWorkInfo = IDTipoWorkInfo
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                Else
                                    ' The scan does not stop at a match; it visits every sibling.
                                    ' CType requires each child's Tag to hold a Guid in
                                    ' SIDTipoWorkInfo. After the last sibling, NodoCorrente
                                    ' becomes Nothing just as the loop ends.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If CType(NodoCorrente.Tag.SIDTipoWorkInfo, Guid) = IDTipoWorkInfo Then
                                            TrovatoNodo = True
                                            Nodo = NodoCorrente
                                            Nodo.Text = NomeTipoWorkInfo
                                        End If
                                        NodoCorrente = NodoCorrente.NextNode()
                                    Next
                                    If TrovatoNodo = False Then
                                        Nodo = NodoPadre.Nodes.Add(NomeTipoWorkInfo)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ListaTipiWorkInfo)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDatabase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDatabase
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDTipoWorkInfo = IDTipoWorkInfo
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' A failure of the main query adds the same red access-denied placeholder as a
                    ' failed count.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SottoNodoInformativo)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG_VIETATO)
                End If
            End If

        Else
            'La connessione non è stata aperta correttamente
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Connessione is Nothing only if building the connection string threw before it was
        ' assigned.
        If Not Connessione Is Nothing Then
            Connessione.Close()
        End If

        'Elimino la barra di avanzamento
        If CaricamentoIniziato = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' EndUpdate runs in all cases to match the BeginUpdate before the Try.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' Adds or renames only the node for the system work info type, labeled with the
    ''' generic-information resource. Unlike the full loader, it does not mark the parent as opened,
    ''' sweep placeholders, show a progress bar or bracket the tree with BeginUpdate/EndUpdate.
    ''' </summary>
    Private Sub CaricaTipiWorkInfo302PrimoValore(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeServer As String = ""
        Dim NomeDatabase As String = ""
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version
        Dim Indice As Integer
        Dim TrovatoNodo As Boolean = False
        Dim NodoCorrente As TreeNode
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQL As String
        Dim IDTipoWorkInfo As System.Guid
        Dim NomeTipoWorkInfo As String
        'Classe che gestisce le procedure sulle connessioni con il database SqlServer
        Dim SP As New SP(ConnectionTimeOut_internal)

        'Utilizzo le informazioni accodate al Tag del nodo padre
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase

        'Apro la connessione con il server e il database
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        ' A connection failure is captured here and shown in the message box in the Else branch
        ' below.
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Errore = False Then
            Try
            'Carico tutti i tipi di work info dell'organizzazione corrente (in questo caso
            'il valore 302, "Informazioni generiche"
            'Avvio le query per il caricamento dei tipi di work info
            SQL = "Select SIDTipoWorkInfo, DescrizioneTipoWorkInfo"
            SQL = SQL & " from TipiWorkInfo"
            SQL = SQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The second filter restricts the result to the system type's row(s) for this
            ' organization; if it is absent, nothing is added.
            SQL = SQL & "   and SIDTipoWorkInfo = @SIDTipoWorkInfo"
            Comando = New SqlCommand(SQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            ' Both parameters are sent as strings, like the SID parameter in the full loader.
            Comando.Parameters.AddWithValue("@SIDTipoWorkInfo", FunzioniRentador.GUID_SISTEMA.ToString)
            Try
                Lettore = Comando.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
            If Errore = False Then
                With Lettore
                    If .HasRows = True Then
                        Do While .Read()
                            IDTipoWorkInfo = .GetGuid(0)
                            ' The label always comes from the resource, whatever description is
                            ' stored.
                            NomeTipoWorkInfo = My.Resources.Informazioni_generiche
                            'Scorre tutti i nodi di primo livello. Se ne trova uno con lo stesso ID lo aggiorna, 
                            'se non ne trova viene creato
                            NodoCorrente = NodoPadre.FirstNode
                            TrovatoNodo = False
                            If NodoPadre.FirstNode Is Nothing Then
                                Nodo = NodoPadre.Nodes.Add(NomeTipoWorkInfo)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ListaTipiWorkInfo)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDatabase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDatabase
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDTipoWorkInfo = IDTipoWorkInfo
                                ' This node uses the generic work info icon, unlike the log icon
                                ' used by the full loader.
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_WORKINFO_GENERICA)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_WORKINFO_GENERICA)
                            Else
                                ' The same match-or-append scan as in the full loader. It needs a
                                ' Guid in every sibling's SIDTipoWorkInfo and checks all siblings
                                ' without stopping at a match.
                                For Indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                    If CType(NodoCorrente.Tag.SIDTipoWorkInfo, Guid) = IDTipoWorkInfo Then
                                        TrovatoNodo = True
                                        Nodo = NodoCorrente
                                        Nodo.Text = NomeTipoWorkInfo
                                    End If
                                    NodoCorrente = NodoCorrente.NextNode()
                                Next
                                If TrovatoNodo = False Then
                                    Nodo = NodoPadre.Nodes.Add(NomeTipoWorkInfo)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ListaTipiWorkInfo)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDatabase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDatabase
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDTipoWorkInfo = IDTipoWorkInfo
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_WORKINFO_GENERICA)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_WORKINFO_GENERICA)
                                End If
                            End If
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' A failed query leaves a red access-denied placeholder under the parent.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.SottoNodoInformativo)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG_VIETATO)
            End If

            'Chiudo la connessione
            Finally
            ' The connection is closed even if an exception escapes the tree update; such
            ' exceptions are not caught here and still propagate.
            Connessione.Close()
            End Try
        Else
            'La connessione non è stata aperta correttamente
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Adds a Connettori folder under the parent only when the current login is a server sysadmin
    ''' or a db_owner of the database, then hands the folder to a version-specific loader.
    ''' </summary>
    Private Sub CaricaConnettori(ByVal NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NodoCorrente As New TreeNode
        Dim NodoTMP As New TreeNode
        Dim NodoOriginale As New TreeNode
        Dim NodoPerTraccia As New TreeNode
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim MessaggioErrore As String
        Dim SQL As String
        Dim MemberOfSysAdmin As Integer
        Dim MemberOfDBOwner As Integer
        'Classe che gestisce le procedure sulle connessioni con il database SqlServer
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Set before connecting, so the parent counts as opened even if nothing is added.
        NodoPadre.Tag.NodoAperto = True

        'Utilizzo le informazioni accodate al Tag del nodo padre
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase

        'Apro la connessione con il server e il database
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        ' If the connection cannot be opened, nothing is added and no message is shown.
        If Errore = False Then
            Try
            'Determino se l'utenza SQL ha privilegi di sysadmin
            'Se sì, viene caricato il nodo, altrimenti no
            SQL = "select is_srvrolemember('sysadmin'), is_member('db_owner')"
            Comando = New SqlCommand(SQL, Connessione)
            Try
                Lettore = Comando.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try
            ' A failed privilege query also adds nothing and shows no message.
            If Errore = False Then
                With Lettore
                    If .HasRows = True Then
                        .Read()
                        MemberOfSysAdmin = .GetInt32(0)
                        MemberOfDBOwner = .GetInt32(1)

                        ' Or is not short-circuited, so both values are always compared; with
                        ' integers this has no side effects.
                        If MemberOfSysAdmin = 1 Or MemberOfDBOwner = 1 Then
                            Nodo = NodoPadre.Nodes.Add(My.Resources.Connettori)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Connettori)
                            ' The folder's Tag gets the connection context but no organization or
                            ' work info SID, because connectors are not tied to an organization
                            ' here.
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDatabase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDatabase

                            ' The folder shows a closed icon normally and an open one when
                            ' selected.
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            ' Version comparison goes component by component: 3.4.9 uses the 250
                            ' loader, and 3.5.0 uses the 350 loader. A two-part Version(3,5) has
                            ' Build -1, compares below 3.5.0, and so uses the 250 loader.
                            If VersioneDatabase < New Version(3, 5, 0) Then
                                CaricaConnettoriAggiornamentoAutomatico250PrimoValore(Nodo)
                            Else
                                CaricaConnettoriAggiornamentoAutomatico350PrimoValore(Nodo)
                            End If

                        End If
                    End If
                    ' The reader is closed here; the Finally block then closes the connection,
                    ' even if adding the folder or running the nested loader threw.
                    .Close()
                End With
            End If

            Finally
            Connessione.Close()
            End Try
        End If
    End Sub


End Class 'Asset
