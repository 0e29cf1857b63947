#Region "Imports"

Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

#End Region

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

#Region "Variabili private"

#End Region

#Region "Controlli standard"

#End Region

#Region "Metodi privati"

    ''' <summary>
    ''' Fills NodoPadre with the contracts of its organisation and supplier, default contract first.
    ''' NodoPadre.Tag is late-bound and must expose SIDOrganizzazione, SIDFornitore (both Guid),
    ''' ConfigurazioneLanleRix and NodoAperto. On a repeat call, existing children are matched by
    ''' SIDContratto and only their text is rewritten. Missing ones are appended, and nodes whose
    ''' contract no longer comes back from the query are left in place.
    ''' </summary>
    Private Sub CaricaContratti(ByRef NodoPadre As System.Windows.Forms.TreeNode, ByRef NodoEspandi As System.Windows.Forms.TreeNode)

        Dim tnTreeNode As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode

        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix

        Dim i, n As Integer
        Dim SwEsiste As Boolean

        Dim tnNodoCorrente As System.Windows.Forms.TreeNode

        Dim sSQL As String
        Dim cn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader

        Dim nNumeroRecord As Integer

        Dim SwErroreDiConnessione As Boolean = False
        Dim sMessaggioErroreDiConnessione As String

        Dim SwMostraBarraAvanzamento As Boolean

        Dim SIDOrganizzazione As System.Guid
        Dim SIDFornitore As System.Guid
        Dim SIDContratto As System.Guid
        Dim DescrizioneContratto As String

        'Carica gli id univoci delle tabelle della gerarchia
        'alla quale il nodo selezionato appartiene
        SIDOrganizzazione = CType(NodoPadre.Tag.SIDOrganizzazione, System.Guid)
        ' Tag is late-bound. CType raises an exception here if SIDFornitore is missing or not a
        ' Guid, before any tree update starts.
        SIDFornitore = CType(NodoPadre.Tag.SIDFornitore, System.Guid)

        'Apre il nodo attuale
        'Nota: Qualora il nodo debba essere aperto,
        'la mancata impostazione della proprieta' "NodoAperto"
        'su true potrebbe causare la ricorrente eliminazione
        'dei nodi figli da parte del processo di "AlberoFornitoreNodeExpanding"
        'nel Form che contiene il controllo "SfogliaStruttura"
        NodoPadre.Tag.NodoAperto = True

        'Disabilita il ridisegno del controllo albero
        Albero.BeginUpdate()
        Try

        'Carica impostazioni di configurazione
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        'Elimina gli eventuali nodi "dummy"
        If Not NodoPadre.FirstNode Is Nothing Then
            ' Removing a node changes its siblings' indices and detaches it from the chain. The
            ' next sibling is therefore read before Remove, and the loop end n is captured once
            ' beforehand. Only type 1 (dummy) nodes go; contract nodes kept from an earlier load
            ' stay.
            tnNodoCorrente = NodoPadre.FirstNode
            n = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To n
                'Carica il nodo nella variabile tnTreeNode
                tnTreeNode = tnNodoCorrente
                'Carica il nodo successivo nella variabile tnNodoCorrente 
                If i <> n Then tnNodoCorrente = tnNodoCorrente.NextNode

                'Elimina i nodi "dummy"
                If tnTreeNode.Tag.TipoNodo = 1 Then tnTreeNode.Remove()
            Next
        End If

        'Apre una connessione
        cn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failed Open is not raised. Its message is kept and shown in the MsgBox at the end, and
        ' no nodes are added.
        Try
            cn.Open()
        Catch ex As Exception
            SwErroreDiConnessione = True
            sMessaggioErroreDiConnessione = ex.Message
        End Try

        'Se la connessione e' andato a buon fine
        If Not SwErroreDiConnessione Then

            'Conta il numero totale dei record
            If Not ProgressBarCaricamentoDati Is Nothing Then

                'Ricorda di aggiornare la barra di avanzamento
                SwMostraBarraAvanzamento = True

                'Rende visibile la barra d'avanzamento
                ProgressBarCaricamentoDati.Visible = True

                'Conta il numero totale dei record
                sSQL = "Select count(*) as NumeroRecord"
                sSQL = sSQL & " from Contratti"
                ' Guid.ToString gives the 36-character hyphenated hex form, such as
                ' 00000000-0000-0000-0000-000000000000. SQL Server converts this quoted literal to
                ' uniqueidentifier for the comparison.
                sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                sSQL = sSQL & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"

                'Apre il data recordset
                cmd = New SqlClient.SqlCommand(sSQL, cn)
                ' A failing query is reported as an access-denied child node rather than a message
                ' box, and its exception text is dropped.
                Try
                    dr = cmd.ExecuteReader
                Catch ex As Exception
                    SwErroreDiConnessione = True
                    sMessaggioErroreDiConnessione = ex.Message
                End Try

                'Se l'apertura del record e' andata a buon fine
                If Not SwErroreDiConnessione Then

                    'Associa l'alberatura con il data recordset
                    With dr

                        'Se sono stati trovati record
                        If .HasRows Then

                            'Carica le informazioni sul primo record
                            .Read()

                            'Carica il numero dei record
                            nNumeroRecord = .GetInt32(0)

                            'Imposta il limite massimo della barra
                            ProgressBarCaricamentoDati.Maximum = nNumeroRecord

                        Else
                            ' With no count row the bar has a zero range, and the guard on i keeps
                            ' Value at 0.
                            ProgressBarCaricamentoDati.Maximum = 0
                        End If

                        'Chiude il recordset
                        .Close()

                    End With

                Else

                    'Errore nell'accesso al DB

                    'Segnala che l'utente non ha il diritto
                    'di accedere al database
                    'La descrizione "Accesso negato"
                    'e' stata decisa per cause di ingegneria sociale
                    'Evita, infatti, che fornendo la cultura a
                    'una lingua sbagliata venga visualizzato
                    'il nodo "dummy"
                    tnNodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' Tagging the access-denied node as type 1 makes the dummy sweep at the top of
                    ' this method remove it on the next load, so it does not pile up across
                    ' refreshes.
                    tnNodoCorrente.ForeColor = Color.Red
                    'Codice tipo nodo impostato su 1 (dummy)
                    tnNodoCorrente.Tag = New TipoNodo(1)
                    tnNodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    tnNodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)

                End If

            Else
                'Non deve aggiornare la barra d'avanzamento
                SwMostraBarraAvanzamento = False
                SwErroreDiConnessione = False
            End If

            ' If the count query failed, the access-denied node is already in place and no
            ' contract query runs. Without a progress bar the flag is still False, so loading goes
            ' ahead.
            If Not SwErroreDiConnessione _
                Then

                If SwMostraBarraAvanzamento Then

                    'Imposta il cursore all'inizio della barra
                    i = 0
                    ProgressBarCaricamentoDati.Value = i

                End If

                'Carica il contratto predefinito

                sSQL = "Select SIDContratto, DescrizioneContratto, SwDisabled"
                sSQL = sSQL & " from Contratti"
                sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                sSQL = sSQL & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                ' The default contract is the row whose SIDContratto equals the supplier's own
                ' SID. It is loaded on its own so it is always the first child, and the query
                ' below excludes it with <> so it is never listed twice.
                sSQL = sSQL & "   and SIDContratto = '" & SIDFornitore.ToString & "'"

                'Apre il data recordset
                cmd = New SqlClient.SqlCommand(sSQL, cn)
                Try
                    dr = cmd.ExecuteReader
                Catch ex As Exception
                    SwErroreDiConnessione = True
                    sMessaggioErroreDiConnessione = ex.Message
                End Try

                'Se l'apertura del record e' andata a buon fine
                If Not SwErroreDiConnessione Then

                    'Associa l'alberatura con il data recordset
                    With dr

                        'Se sono stati trovati record
                        If .HasRows Then

                            'Carica le informazioni sul primo record
                            .Read()

                            'Se deve aggiornare la barra d'avanzamento
                            If SwMostraBarraAvanzamento Then
                                'Incrementa il cursore
                                i += 1

                                'Aggiorna lo stato di avanzamento della barra
                                If i <= ProgressBarCaricamentoDati.Maximum Then
                                    ' ProgressBar.Value throws if set above Maximum, and Maximum
                                    ' comes from a separate count. For example, a count of 3 lets
                                    ' i run 1, 2, 3 across the default and two other contracts. A
                                    ' fourth row arriving later leaves the bar at 3.
                                    ProgressBarCaricamentoDati.Value = i
                                End If

                            End If

                            'Carica gli ID in variabili temporanee
                            SIDContratto = .GetGuid(0)

                            'Carica la descrizione
                            DescrizioneContratto = .GetString(1).Trim

                            'Disabled
                            If .GetBoolean(2) Then DescrizioneContratto &= " (" & My.Resources.Disabilitato.ToUpper & ")"

                            ' Every remaining child must carry a Guid SIDContratto in its Tag,
                            ' because the scan below reads it from each sibling in turn. Matching
                            ' on the SID rather than the text lets a renamed or newly disabled
                            ' contract update its node instead of adding a duplicate.
                            tnNodoCorrente = NodoPadre.FirstNode
                            SwEsiste = False
                            If NodoPadre.FirstNode Is Nothing Then

                                'La prima volta, carica tutti i nodi
                                tnTreeNode = NodoPadre.Nodes.Add(DescrizioneContratto)
                                tnTreeNode.Tag = New TipoNodo(193)
                                tnTreeNode.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                tnTreeNode.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                tnTreeNode.Tag.SIDFornitore = NodoPadre.Tag.SIDFornitore
                                tnTreeNode.Tag.SIDContratto = SIDContratto

                                'Assegna l'icona
                                tnTreeNode.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                tnTreeNode.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)

                            Else

                                'Le volte successive, carica solo quelli aggiuntivi
                                For n = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                    'Cerca se il nodo già esiste
                                    If CType(tnNodoCorrente.Tag.SIDContratto, System.Guid) = SIDContratto Then
                                        SwEsiste = True
                                        tnTreeNode = tnNodoCorrente

                                        'Aggiorna la descrizione
                                        tnTreeNode.Text = DescrizioneContratto
                                    End If

                                    'Carica il nodo successivo nella variabile tnNodoCorrente 
                                    tnNodoCorrente = tnNodoCorrente.NextNode

                                Next

                                'Se il nodo non esiste gia', lo carica
                                If Not SwEsiste Then

                                    tnTreeNode = NodoPadre.Nodes.Add(DescrizioneContratto)
                                    tnTreeNode.Tag = New TipoNodo(193)
                                    tnTreeNode.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    tnTreeNode.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    tnTreeNode.Tag.SIDFornitore = NodoPadre.Tag.SIDFornitore
                                    tnTreeNode.Tag.SIDContratto = SIDContratto

                                    'Assegna l'icona
                                    tnTreeNode.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                    tnTreeNode.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)

                                End If

                            End If

                            'Se richiesto, espandi il nodo
                            If Not NodoEspandi Is Nothing Then

                                ' Only selection happens here. EnsureVisible expands the ancestors
                                ' and scrolls the tree; the matched node itself is not expanded.
                                ' NodoEspandi.Tag must carry a Guid SIDContratto.
                                If SIDContratto = CType(NodoEspandi.Tag.SIDContratto, System.Guid) Then

                                    'Espande il nodo
                                    tnTreeNode.TreeView.SelectedNode = tnTreeNode
                                    tnTreeNode.EnsureVisible()

                                End If

                            End If

                        End If

                        'Chiude il recordset
                        .Close()

                    End With


                Else

                    'Errore nell'accesso al DB

                    'Segnala che l'utente non ha il diritto
                    'di accedere al database
                    'La descrizione "Accesso negato"
                    'e' stata decisa per cause di ingegneria sociale
                    'Evita, infatti, che fornendo la cultura a
                    'una lingua sbagliata venga visualizzato
                    'il nodo "dummy"
                    tnNodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    tnNodoCorrente.ForeColor = Color.Red
                    'Codice tipo nodo impostato su 1 (dummy)
                    tnNodoCorrente.Tag = New TipoNodo(1)
                    tnNodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    tnNodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)

                End If

                sSQL = "Select SIDContratto, DescrizioneContratto, SwDisabled"
                sSQL = sSQL & " from Contratti"
                sSQL = sSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                sSQL = sSQL & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                ' This is the complement of the default-contract query above. Together the two
                ' queries cover every contract of the organisation and supplier exactly once, with
                ' the non-default ones sorted by description.
                sSQL = sSQL & "   and SIDContratto <> '" & SIDFornitore.ToString & "'"
                sSQL = sSQL & " order by DescrizioneContratto"
                SwErroreDiConnessione = False

                'Apre il data recordset
                cmd = New SqlClient.SqlCommand(sSQL, cn)
                Try
                    dr = cmd.ExecuteReader
                Catch ex As Exception
                    SwErroreDiConnessione = True
                    sMessaggioErroreDiConnessione = ex.Message
                End Try

                'Se l'apertura del record e' andata a buon fine
                If Not SwErroreDiConnessione Then

                    'Associa l'alberatura con il data recordset
                    With dr

                        'Se sono stati trovati record
                        If .HasRows Then

                            'Ciclo che carica i vari nodi
                            Do While .Read

                                'Se deve aggiornare la barra d'avanzamento
                                If SwMostraBarraAvanzamento Then
                                    'Incrementa il cursore
                                    i += 1

                                    'Aggiorna lo stato di avanzamento della barra
                                    If i <= ProgressBarCaricamentoDati.Maximum Then
                                        ProgressBarCaricamentoDati.Value = i
                                    End If

                                End If

                                'Carica gli ID in variabili temporanee
                                SIDContratto = .GetGuid(0)

                                'Carica la descrizione
                                DescrizioneContratto = .GetString(1).Trim

                                'Disabled
                                If .GetBoolean(2) Then DescrizioneContratto &= " (" & My.Resources.Disabilitato.ToUpper & ")"

                                ' Same match-or-append rule as for the default contract. Because
                                ' new nodes are appended, contracts added after the first load
                                ' appear after the existing ones rather than in description order.
                                tnNodoCorrente = NodoPadre.FirstNode
                                SwEsiste = False
                                If NodoPadre.FirstNode Is Nothing Then

                                    'La prima volta, carica tutti i nodi
                                    tnTreeNode = NodoPadre.Nodes.Add(DescrizioneContratto)
                                    tnTreeNode.Tag = New TipoNodo(193)
                                    tnTreeNode.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    tnTreeNode.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    tnTreeNode.Tag.SIDFornitore = NodoPadre.Tag.SIDFornitore
                                    tnTreeNode.Tag.SIDContratto = SIDContratto

                                    'Assegna l'icona
                                    tnTreeNode.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                    tnTreeNode.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)

                                Else

                                    'Le volte successive, carica solo quelli aggiuntivi
                                    For n = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        'Cerca se il nodo già esiste
                                        If CType(tnNodoCorrente.Tag.SIDContratto, System.Guid) = SIDContratto Then
                                            SwEsiste = True
                                            tnTreeNode = tnNodoCorrente

                                            'Aggiorna la descrizione
                                            tnTreeNode.Text = DescrizioneContratto
                                        End If

                                        'Carica il nodo successivo nella variabile tnNodoCorrente 
                                        tnNodoCorrente = tnNodoCorrente.NextNode

                                    Next

                                    'Se il nodo non esiste gia', lo carica
                                    If Not SwEsiste Then

                                        tnTreeNode = NodoPadre.Nodes.Add(DescrizioneContratto)
                                        tnTreeNode.Tag = New TipoNodo(193)
                                        tnTreeNode.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        tnTreeNode.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        tnTreeNode.Tag.SIDFornitore = NodoPadre.Tag.SIDFornitore
                                        tnTreeNode.Tag.SIDContratto = SIDContratto

                                        'Assegna l'icona
                                        tnTreeNode.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                        tnTreeNode.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)

                                    End If

                                End If

                                'Se richiesto, espandi il nodo
                                If Not NodoEspandi Is Nothing Then

                                    If SIDContratto = CType(NodoEspandi.Tag.SIDContratto, System.Guid) Then

                                        'Espande il nodo
                                        tnTreeNode.TreeView.SelectedNode = tnTreeNode
                                        tnTreeNode.EnsureVisible()

                                    End If

                                End If

                            Loop

                        End If

                        'Chiude un recordset presente
                        .Close()

                    End With

                Else

                    'Errore nell'accesso al DB

                    'Segnala che l'utente non ha il diritto
                    'di accedere al database
                    'La descrizione "Accesso negato"
                    'e' stata decisa per cause di ingegneria sociale
                    'Evita, infatti, che fornendo la cultura a
                    'una lingua sbagliata venga visualizzato
                    'il nodo "dummy"
                    tnNodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    tnNodoCorrente.ForeColor = Color.Red
                    'Codice tipo nodo impostato su 1 (dummy)
                    tnNodoCorrente.Tag = New TipoNodo(1)
                    tnNodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    tnNodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)

                End If

            End If

        Else

            'Errore di comunicazione con il database
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & _
                   My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & _
                   sMessaggioErroreDiConnessione, _
                   MsgBoxStyle.OkOnly, _
                   My.Resources.Attenzione)

        End If
        Finally
        If Not cn Is Nothing Then cn.Close()

        ' The bar is hidden only when this call showed it, so a bar hidden from the start stays
        ' untouched.
        If SwMostraBarraAvanzamento Then
            ProgressBarCaricamentoDati.Visible = False
        End If

        'Abilita l'aggiornamento del controllo Albero
        'ed esegue il ridisegno completo
        Albero.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Adds under NodoPadre only the first area of the organisation in description order, skipping
    ''' the area identified by GUID_SISTEMA. Only one row is read, so every other area is left out.
    ''' NodoPadre.Tag must expose SIDOrganizzazione and ConfigurazioneLanleRix.
    ''' </summary>
    Private Sub CaricaAreePrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        Dim tnTreeNode As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode

        ' CType needs Tag.ConfigurazioneLanleRix to be a ConfigurazioneLanleRix or Nothing. Any
        ' other value throws before the connection is opened.
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)

        Dim i As Integer
        Dim SwEsiste As Boolean

        Dim tnNodoCorrente As System.Windows.Forms.TreeNode

        Dim cn As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim sSQL As String
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader

        Dim SwErroreDiConnessione As Boolean = False
        Dim sMessaggioErroreDiConnessione As String

        Dim SwErroreDiApertura As Boolean

        Dim SIDArea As System.Guid
        Dim DescrizioneArea As String

        'apre una connessione
        Try
            cn.Open()
        Catch ex As Exception
            SwErroreDiConnessione = True
            sMessaggioErroreDiConnessione = ex.Message
        End Try

        'Se la connessione e' andato a buon fine carica un recordset con
        'l'elenco delle aree presenti nell'organizzazione attuale 
        If Not SwErroreDiConnessione = True _
            Then
            Try

            sSQL = "Select SIDArea, DescrizioneArea"
            sSQL = sSQL & " from Aree"
            sSQL = sSQL & " where SIDOrganizzazione = '" & NodoPadre.Tag.SIDOrganizzazione.ToString & "'"

            ' GUID_SISTEMA marks an area that is never shown as a child node.
            sSQL = sSQL & "   and SIDArea <> '" & GUID_SISTEMA.ToString & "'"

            ' The sort order decides which area counts as "first", because only the first row is
            ' read.
            sSQL = sSQL & " order by DescrizioneArea"
            cmd = New SqlClient.SqlCommand(sSQL, cn)
            Try
                dr = cmd.ExecuteReader
            Catch ex As Exception
                ' The exception message is not kept here. The user sees only the access-denied
                ' area node, tagged as type 1.
                SwErroreDiApertura = True
            End Try

            If Not SwErroreDiApertura Then

                'Associa l'alberatura con il data recordset
                With dr

                    'Se sono stati trovati record
                    If .HasRows Then
                        ' A single Read means only the first row is used. An organisation with no
                        ' areas other than the excluded one adds no node and no message.
                        .Read()

                        'Carica gli ID in variabili temporanee
                        SIDArea = .GetGuid(0)

                        'Carica la descrizione
                        DescrizioneArea = .GetString(1).Trim

                        tnNodoCorrente = NodoPadre.FirstNode
                        SwEsiste = False
                        ' The area is matched on SIDArea, so a repeat call renames the existing
                        ' node instead of adding a second one. Every child must carry a Guid
                        ' SIDArea in its Tag for the scan to work.
                        If NodoPadre.FirstNode Is Nothing Then

                            'La prima volta, carica tutti i nodi
                            tnTreeNode = NodoPadre.Nodes.Add(DescrizioneArea)
                            tnTreeNode.Tag = New TipoNodo(127)
                            tnTreeNode.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            tnTreeNode.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            tnTreeNode.Tag.SIDArea = SIDArea

                            'Assegna l'icona
                            tnTreeNode.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                            tnTreeNode.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)

                        Else

                            'Le volte successive, carica solo quelli aggiuntivi
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                'Cerca se il nodo già esiste
                                If CType(tnNodoCorrente.Tag.SIDArea, System.Guid) = SIDArea Then
                                    SwEsiste = True
                                    tnTreeNode = tnNodoCorrente

                                    'Aggiorna la descrizione
                                    tnTreeNode.Text = DescrizioneArea
                                End If

                                'Carica il nodo successivo nella variabile tnNodoCorrente 
                                tnNodoCorrente = tnNodoCorrente.NextNode

                            Next

                            'Se il nodo non esiste gia', lo carica
                            If Not SwEsiste Then

                                tnTreeNode = NodoPadre.Nodes.Add(DescrizioneArea)
                                tnTreeNode.Tag = New TipoNodo(127)
                                tnTreeNode.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                tnTreeNode.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                tnTreeNode.Tag.SIDArea = SIDArea

                                'Assegna l'icona
                                tnTreeNode.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)
                                tnTreeNode.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA)

                            End If

                        End If

                    End If

                End With

            Else

                'Errore nell'accesso al DB

                'Segnala che l'utente non ha il diritto
                'di accedere al database
                'La descrizione "Accesso negato"
                'e' stata decisa per cause di ingegneria sociale
                'Evita, infatti, che fornendo la cultura a
                'una lingua sbagliata venga visualizzato
                'il nodo "dummy"
                tnNodoCorrente = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                tnNodoCorrente.ForeColor = Color.Red
                'Codice tipo nodo impostato su 1 (dummy)
                tnNodoCorrente.Tag = New TipoNodo(1)
                tnNodoCorrente.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)
                tnNodoCorrente.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_AREA_VIETATA)

            End If

            'Chiude una connessione eventualmente aperta
            Finally
            cn.Close()
            End Try

        Else

            'Errore di comunicazione con il database
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & _
                   My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & _
                   sMessaggioErroreDiConnessione, _
                   MsgBoxStyle.OkOnly, _
                   My.Resources.Attenzione)

        End If

    End Sub

#End Region

End Class
