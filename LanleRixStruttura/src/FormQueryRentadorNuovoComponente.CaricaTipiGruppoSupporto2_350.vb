' Fills the form's domain tree with the support group 2 types of a support group 1 type, and with
' an organisation's system support group, by running parameterised SQL Server queries. Each loader
' reads server, database and organisation from the parent node's late-bound Tag and opens its own
' connection. It then either adds child nodes or refreshes the text of children that already carry
' the same identifier, so reloading a branch does not duplicate it. A new child gets a TipoNodo
' tag holding the keys the next level needs, and the next-level loader is called on it, so the
' tree fills top down in one pass. A failed query shows as a red access-denied child, and a failed
' connection shows as a message box.
Partial Public Class FormQueryRentadorNuovoComponente
    Inherits System.Windows.Forms.Form

#Region " Variabili locali "
    ' Oggetto che contiene tutte le icone utilizzate nell'albero del dominio
#End Region

#Region " Routines e Funzioni per la gestione dei TipiGruppoSupporto2 "

    ''' <summary>
    ''' Loads the TipiGruppoSupporto2 rows that match the parent's organisation and support group 1
    ''' type, in description order. The parent's Tag must expose NodoAperto, NomeServer,
    ''' NomeDataBase, SIDOrganizzazione and SIDTipoGruppoSupporto1. NodoAperto is set before the
    ''' Try, so a Tag without it throws before any UI state changes. Existing children are refreshed
    ''' but never removed, so a type deleted in the database stays in the tree until the branch is
    ''' rebuilt.
    ''' </summary>
    Private Sub CaricaTipiGruppoSupporto2_350(ByRef NodoPadre As TreeNode)
        ' 
        ' Routine che carica i tipi gruppo supporto 2 
        ' nell'albero per i database di versione 3.5.0
        '
        Dim NodoFiglio As New TreeNode

        ' Variabili di lavoro
        Dim Server As String
        Dim DataBase As String
        Dim Occorrenze As Long
        Dim AggiungiNodo As Boolean
        Dim Node As TreeNode
        Dim CnLavoro As SqlClient.SqlConnection
        Dim Dr As SqlClient.SqlDataReader
        Dim Cm As SqlClient.SqlCommand
        Dim FlagErrore As Boolean = False
        Dim MsgErrore As String = ""
        Dim Q As String = ""
        Dim SIDOrganizzazione As Guid = FunzioniRentador.GUID_NULLO
        Dim SIDTipoGruppoSupporto1 As Guid = FunzioniRentador.GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = FunzioniRentador.GUID_NULLO
        Dim TextNodo As String = ""
        Dim Numr As Long
        Dim AbilitaProgress As Boolean
        ' Sp is used only to build the connection string for the server and database taken from
        ' the parent node, with the form's connection timeout.
        Dim Sp As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Inizio Aggiornamento Vista
        NodoPadre.Tag.NodoAperto = True

        ' The wait cursor and BeginUpdate are paired with the Finally block, which restores them
        ' even if a late-bound Tag access or a reader call throws. Without EndUpdate the tree
        ' would stay frozen and never repaint.
        Albero.Cursor = Cursors.WaitCursor
        Albero.BeginUpdate()
        Try

        ' Determino il server ed il database
        Server = NodoPadre.Tag.NomeServer
        DataBase = NodoPadre.Tag.NomeDataBase

        ' Determino l'organizzazione
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        ' Determino il tipo gruppo supporto 1 a partire dal quale effettuare la ricerca
        SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1

        ' Apro la connessione per effettuare il controllo della tabella
        CnLavoro = New SqlClient.SqlConnection(Sp.StringaConnessione(Server, DataBase))
        ' A failed open is recorded in FlagErrore and MsgErrore instead of being thrown. This
        ' skips both queries and lets the final Else branch show the database error message.
        Try
            CnLavoro.Open()
        Catch ex As Exception
            FlagErrore = True
            MsgErrore = ex.Message
        End Try

        If FlagErrore = False Then

            ' Conto Numero Occorrenze
            If Not (ProgressBarCaricamentoDati_internal Is Nothing) Then
                AbilitaProgress = True
                ProgressBarCaricamentoDati_internal.Visible = True
                Q = "Select count(*) as NumeroRecord"
                Q = Q & " from TipiGruppoSupporto2"
                Q = Q & " where SIDOrganizzazione = @SIDOrganizzazione"
                Q = Q & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                Cm = New SqlClient.SqlCommand(Q, CnLavoro)
                Cm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Cm.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                Try
                    Dr = Cm.ExecuteReader
                Catch ex As Exception
                    FlagErrore = True
                    MsgErrore = ex.Message
                End Try

                If FlagErrore = False Then
                    With Dr
                        If .HasRows = True Then
                            .Read()
                            ' count(*) comes back as an int, hence GetInt32. For example, 12
                            ' matching types give a Maximum of 12.
                            Numr = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = Numr
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count query becomes a red, untyped access-denied child with the
                    ' forbidden icon. FlagErrore stays set, so the data query below is skipped as
                    ' well.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.NonDefinito)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                End If
            Else
                ' With no progress bar the count is skipped, and the flag is explicitly left False
                ' so the data query still runs.
                AbilitaProgress = False
                FlagErrore = False
            End If

            If FlagErrore = False Then

                ' Aggiorno il ProgressBar
                If AbilitaProgress = True Then
                    ' The bar restarts from zero, so a reload does not continue from the previous
                    ' run's position.
                    Occorrenze = 0
                    ProgressBarCaricamentoDati_internal.Value = Occorrenze
                End If

                ' Inizio Caricamento Dati
                Q = "Select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2"
                Q = Q & " from TipiGruppoSupporto2"
                Q = Q & " where SIDOrganizzazione = @SIDOrganizzazione"
                Q = Q & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                Q = Q & " order by DescrizioneTipoGruppoSupporto2"
                Cm = New SqlClient.SqlCommand(Q, CnLavoro)
                Cm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Cm.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                Try
                    Dr = Cm.ExecuteReader
                Catch ex As Exception
                    FlagErrore = True
                    MsgErrore = ex.Message
                End Try

                If FlagErrore = False Then
                    With Dr
                        If .HasRows = True Then
                            ' Each row is handled completely before the next one is read. That
                            ' includes finding or creating its node and then loading the support
                            ' groups under it, whether the node was new or reused.
                            Do While .Read()

                                ' Aggiorno Accensione ProgressBar
                                If AbilitaProgress = True Then
                                    Occorrenze = Occorrenze + 1
                                    ' The clamp keeps Value within Maximum if rows appeared
                                    ' between the count and this read. With Maximum 12, a
                                    ' thirteenth row leaves the bar at 12 instead of making
                                    ' ProgressBar reject the value.
                                    If Occorrenze <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Occorrenze
                                    End If
                                End If

                                ' Creo l'istanza degli oggetti Database
                                SIDTipoGruppoSupporto2 = .GetGuid(0)

                                ' Definisco il testo del nodo
                                If SIDTipoGruppoSupporto2 = FunzioniRentador.GUID_SISTEMA Then
                                    TextNodo = Trim(.GetString(1)) & " (" & My.Resources.Predefinito & ")"
                                Else
                                    TextNodo = Trim(.GetString(1))
                                End If

                                ' Ciclo di ricerca nodi
                                Node = NodoPadre.FirstNode
                                AggiungiNodo = False
                                ' With no children yet, the row is always added as a new node
                                ' without searching.
                                If NodoPadre.FirstNode Is Nothing Then

                                    ' Aggiunta del Nuovo Nodo
                                    NodoFiglio = NodoPadre.Nodes.Add(TextNodo)
                                    NodoFiglio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TipoGruppoSupporto2)
                                    NodoFiglio.Tag.NomeServer = Server
                                    NodoFiglio.Tag.NomeDataBase = DataBase
                                    NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)

                                Else

                                    ' Ciclo la lista dei nodi
                                    For IndiceNodo As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' A child with the same identifier is reused and only its
                                        ' text is rewritten. The walk does not stop at a match, so
                                        ' if several children matched, the last one becomes
                                        ' NodoFiglio.
                                        If Node.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2 Then
                                            AggiungiNodo = True
                                            NodoFiglio = Node
                                            NodoFiglio.Text = TextNodo
                                        End If
                                        Node = Node.NextNode
                                    Next

                                    ' A new node is added only when no child matched. Its Tag
                                    ' carries server, database, organisation and both type
                                    ' identifiers, which the next level reads back.
                                    If AggiungiNodo = False Then
                                        ' Aggiunta del Nuovo Nodo
                                        NodoFiglio = NodoPadre.Nodes.Add(TextNodo)
                                        NodoFiglio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TipoGruppoSupporto2)
                                        NodoFiglio.Tag.NomeServer = Server
                                        NodoFiglio.Tag.NomeDataBase = DataBase
                                        NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    End If

                                End If

                                ' Carico i gruppi supporto 
                                CaricaGruppiSupporto350PrimoValore(NodoFiglio)

                            Loop
                        End If
                        ' Closing the reader ends the row loop's use of the command. The
                        ' connection itself is closed in Finally.
                        .Close()
                    End With
                Else
                    ' A failed data query adds the same red access-denied child as a failed count
                    ' query, and no types are loaded.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.NonDefinito)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                End If

            End If

        Else
            ' Only a failed open reaches this message box. Query failures are shown in the tree
            ' instead.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MsgErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' The Finally undoes the state set up before the Try. It closes the connection if one was
        ' created and hides the progress bar only if this call used it. EndUpdate balances
        ' BeginUpdate, and the default cursor replaces the wait cursor.
        If CnLavoro IsNot Nothing Then CnLavoro.Close()
        ' Fine Caricamento

        If AbilitaProgress = True Then ProgressBarCaricamentoDati_internal.Visible = False
        Albero.EndUpdate()
        Albero.Cursor = Cursors.Default
        End Try

    End Sub

#End Region

#Region " Routines e Funzioni per la gestione dei GruppiSupporto "

    ''' <summary>
    ''' Adds or refreshes, under the parent, only the organisation's system support group, meaning
    ''' the one whose identifier equals GUID_SISTEMA. It then loads that group's operators. Unlike
    ''' the support group 2 loader, it does not change the cursor, call BeginUpdate or use the
    ''' progress bar. If the system group row is missing, nothing is added and no operators are
    ''' loaded.
    ''' </summary>
    Private Sub CaricaGruppiSupporto250PrimoValore(ByRef NodoPadre As TreeNode)
        ' 
        ' Routine di caricamento dei Gruppi Supporto nell'albero 
        ' WorkGroup (Database di Versione >= 25.00)
        '
        Dim NodoFiglio As New TreeNode
        Dim CnLavoro As SqlClient.SqlConnection
        Dim Dr As SqlClient.SqlDataReader
        Dim Cm As SqlClient.SqlCommand
        Dim Server As String
        Dim DataBase As String
        Dim Occorrenze As Integer
        Dim AggiungiNodo As Boolean
        Dim Node As TreeNode
        Dim SIDGruppoSupporto As Guid
        ' FlagErrore starts False by Visual Basic default. Only a failed open or a failed query
        ' sets it.
        Dim FlagErrore As Boolean
        Dim MsgErrore As String
        Dim Q As String = ""
        Dim DescrizioneGruppoSupporto As String
        Dim Sp As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Determino il server ed il database
        Server = NodoPadre.Tag.NomeServer
        DataBase = NodoPadre.Tag.NomeDataBase

        ' Apro la connessione per effettuare il controllo della tabella
        CnLavoro = New SqlClient.SqlConnection(Sp.StringaConnessione(Server, DataBase))
        ' A failed open is only recorded here. The final Else branch reports it with a message box
        ' and no node is touched.
        Try
            CnLavoro.Open()
        Catch ex As Exception
            FlagErrore = True
            MsgErrore = ex.Message
        End Try

        If FlagErrore = False Then
            ' The Try/Finally starts only after a successful open, so the Close in Finally always
            ' acts on an opened connection.
            Try

            ' Inizio Query
            Q = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            Q = Q & " from GruppiSupporto"
            Q = Q & " where SIDOrganizzazione = @SIDOrganizzazione"
            Q = Q & "   and SIDGruppoSupporto = @SIDGruppoSupporto"
            Cm = New SqlClient.SqlCommand(Q, CnLavoro)
            Cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
            ' The group parameter is fixed to the system GUID, so the filter selects only system
            ' group rows of the organisation. Only the first row returned is read.
            Cm.Parameters.AddWithValue("@SIDGruppoSupporto", FunzioniRentador.GUID_SISTEMA)
            Try
                Dr = Cm.ExecuteReader
            Catch ex As Exception
                FlagErrore = True
                MsgErrore = ex.Message
            End Try

            If FlagErrore = False Then
                With Dr
                    ' With no row, the method adds nothing and does not call the operator loader.
                    If .HasRows = True Then
                        .Read()

                        ' Creo l'istanza degli oggetti Database
                        SIDGruppoSupporto = .GetGuid(0)
                        DescrizioneGruppoSupporto = .GetString(1)

                        ' Ciclo di ricerca nodi
                        Node = NodoPadre.FirstNode
                        AggiungiNodo = False
                        If NodoPadre.FirstNode Is Nothing Then

                            ' Aggiunta del Nuovo Nodo
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                            NodoFiglio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.GruppoSupporto)
                            NodoFiglio.Tag.NomeServer = Server
                            NodoFiglio.Tag.NomeDataBase = DataBase
                            NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoFiglio.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)

                        Else

                            ' Ciclo la lista dei nodi
                            For Occorrenze = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Identifiers are compared by their string form. A match reuses
                                ' that node and rewrites its text with the current description,
                                ' and later matches overwrite earlier ones.
                                If Node.Tag.SIDGruppoSupporto.ToString = SIDGruppoSupporto.ToString Then
                                    AggiungiNodo = True
                                    NodoFiglio = Node
                                    ' Definisce se riscrivere il nome del nodo
                                    NodoFiglio.Text = DescrizioneGruppoSupporto
                                End If
                                Node = Node.NextNode
                            Next

                            ' A new node is created only when no child matched, with a Tag holding
                            ' the server, database, organisation and group identifier. In either
                            ' case the operators are then loaded under NodoFiglio.
                            If AggiungiNodo = False Then

                                ' Aggiunta del Nuovo Nodo
                                NodoFiglio = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                NodoFiglio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.GruppoSupporto)
                                NodoFiglio.Tag.NomeServer = Server
                                NodoFiglio.Tag.NomeDataBase = DataBase
                                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoFiglio.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)

                            End If

                        End If

                        ' Carico gli Operatori 
                        CaricaOperatori250PrimoValore(NodoFiglio)
                    End If
                End With
            Else

                ' A failed query adds a red, untyped access-denied child with the forbidden
                ' support group icon, and the operators are not loaded.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = Color.Red
                NodoFiglio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.NonDefinito)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)

            End If

            Finally
            ' The connection is closed even if building a node or loading the operators throws.
            CnLavoro.Close()
            End Try

        Else

            ' The message joins the localised prefix with the exception text captured when the
            ' open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MsgErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

#End Region

End Class
