' Two private loaders for the SfogliaStruttura tree control fill a parent TreeNode's children from
' SQL Server queries. Each opens a connection built by LogiXSP_internal.StringaConnessione from
' the control's server and database names and runs parameterised queries. Each returned row is
' merged into the existing children: a child whose Tag carries the same SID is renamed, otherwise
' a new child is added with a TipoNodo Tag copying the parent's configuration and SIDs, plus an
' icon from Icone_internal. A failed query adds a red access-denied child tagged
' VietatoAllOperatore, while a failed connection shows a message box instead. Tags are read
' late-bound, so parent and child Tags must expose the members the code names.
Imports System.Data.SqlClient
Imports LanleRix.ModuloFunzioni
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

#Region "Proprietà"
#Region "Controlli"
#End Region
#End Region

    ''' <summary>
    ''' Refreshes the enterprise-service children of NodoPadre for the organisation and service
    ''' group stored in its Tag, and selects the child matching NodoEspandi when one is given. It
    ''' marks the parent as opened and suspends tree redraws for the whole load, restoring them in
    ''' Finally. Children that no longer come back from the query stay in place; only leftover
    ''' access-denied children are removed first.
    ''' </summary>
    Private Sub CaricaServiziEnterprise(ByRef NodoPadre As TreeNode, ByRef NodoEspandi As TreeNode)
        Dim NuovoNodo As New TreeNode
        Dim SIDOrganizzazione, SIDGruppoDiServizi As Guid
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim NodoCorrente As Integer
        Dim IndiceFiglio As Integer
        Dim UltimoNodo As Integer
        Dim NumeroDiNodi As Integer
        Dim Aggiorna As Boolean
        Dim NodoCorrenteAlbero As TreeNode
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader
        Dim VerificaErrore As Boolean
        Dim DescrizioneErrore As String
        Dim Sql As String
        Dim SIDServizioEnterprise As Guid
        Dim Descrizione As String
        Dim SwAggiornamentoProgressBar As Boolean

        ' Tag is read late-bound, so the parent's Tag must expose SIDOrganizzazione,
        ' SIDGruppoDiServizi, NodoAperto and ConfigurazioneLanleRix.
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
        NodoPadre.Tag.NodoAperto = True
        'Inibisco la proprietà di aggiornamento dell'albero in modo da non farlo aggiornare
        'automaticamente ogni volta che aggiungo un nodo
        Albero.BeginUpdate()
        ' Everything after BeginUpdate is inside this Try so that EndUpdate in Finally always
        ' runs; otherwise an exception would leave the tree without redraws.
        Try

        'Memorizzo la configurazione LanleRix in modo da associarla ai nuovi nodi
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        'Rimuovo eventuali nodi di accesso negato rimasti da una precedente interrogazione dell'albero
        If NodoPadre.FirstNode IsNot Nothing Then
            ' The next sibling is captured before the current node may be removed, because a
            ' removed node is detached and its NextNode could no longer lead on. The loop bounds
            ' are fixed at the start, so with children at indexes 0 to 3 it runs four times
            ' however many are removed.
            NodoCorrenteAlbero = NodoPadre.FirstNode
            UltimoNodo = NodoPadre.LastNode.Index
            For NodoCorrente = NodoPadre.FirstNode.Index To UltimoNodo
                NuovoNodo = NodoCorrenteAlbero
                If NodoCorrente <> UltimoNodo Then
                    NodoCorrenteAlbero = NodoCorrenteAlbero.NextNode
                End If
                ' Each existing child's Tag must expose TipoNodo here, since it is read
                ' late-bound.
                If NuovoNodo.Tag.TipoNodo = TipoNodoAlberoStruttura.VietatoAllOperatore Then
                    NuovoNodo.Remove()
                End If
            Next NodoCorrente
        End If

        'Aggiungo un nodo per ogni Servizio Enterprise
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' An Open failure is captured in VerificaErrore and DescrizioneErrore rather than thrown,
        ' so the message box in the final Else can report it.
        Try
            Connessione.Open()
        Catch Errore As Exception
            VerificaErrore = True
            DescrizioneErrore = Errore.Message
        End Try
        If VerificaErrore = False Then
            'Inizializza la progress bar per il caricamento dati
            If ProgressBarCaricamentoDati IsNot Nothing Then
                ' The flag records that this call showed the bar, so Finally hides it only in that
                ' case.
                SwAggiornamentoProgressBar = True
                ProgressBarCaricamentoDati.Visible = True
                'Pre-carico l'istruzione per inizializzare la progress bar
                Sql = "Select count(*) as NumeroRecord"
                Sql = Sql & " from SEGruppiDiServiziServiziEnterprise"
                Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql = Sql & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                ' The count uses the same filter as the list query below, so Maximum matches the
                ' number of rows expected.
                Comando = New SqlCommand(Sql, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDGruppoDiServizi", SIDGruppoDiServizi)
                Try
                    Reader = Comando.ExecuteReader
                Catch Errore As Exception
                    VerificaErrore = True
                    DescrizioneErrore = Errore.Message
                End Try
                If VerificaErrore = False Then
                    With Reader
                        If .HasRows Then
                            .Read()
                            ' With 3 matching rows the bar gets Maximum 3 and later advances
                            ' through 1, 2, 3 as rows are read.
                            NumeroDiNodi = .GetInt32(0)
                            ProgressBarCaricamentoDati.Maximum = NumeroDiNodi
                        Else
                            ProgressBarCaricamentoDati.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' If the count query fails, an access-denied child is added and the list query
                    ' is skipped, because VerificaErrore stays True.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NuovoNodo.ForeColor = Color.Red
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.VietatoAllOperatore)
                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
                End If
            Else
                ' Without a progress bar no count is taken and loading goes straight to the list
                ' query.
                SwAggiornamentoProgressBar = False
                VerificaErrore = False
            End If
            If VerificaErrore = False Then
                If SwAggiornamentoProgressBar = True Then
                    ' NodoCorrente is reused here as a row counter, not as a node index.
                    NodoCorrente = 0
                    ProgressBarCaricamentoDati.Value = NodoCorrente
                End If
                'Carico l'elenco dei servizi enterprise
                Sql = "Select SIDServizioEnterprise, DescrizioneServizioEnterprise"
                Sql = Sql & " from SEGruppiDiServiziServiziEnterprise"
                Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql = Sql & "   and SIDGruppoDiServizi = @SIDGruppoDiServizi"
                Sql = Sql & " order by DescrizioneServizioEnterprise"
                Comando = New SqlCommand(Sql, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDGruppoDiServizi", SIDGruppoDiServizi)
                Try
                    Reader = Comando.ExecuteReader
                Catch Errore As Exception
                    VerificaErrore = True
                    DescrizioneErrore = Errore.Message
                End Try
                If VerificaErrore = False Then
                    With Reader
                        If .HasRows Then
                            While .Read = True
                                If SwAggiornamentoProgressBar = True Then
                                    NodoCorrente = NodoCorrente + 1
                                    ' The cap keeps Value in range when more rows arrive than were
                                    ' counted; with Maximum 3 a fourth row leaves Value at 3
                                    ' instead of raising an error.
                                    If NodoCorrente <= ProgressBarCaricamentoDati.Maximum Then
                                        ProgressBarCaricamentoDati.Value = NodoCorrente
                                    End If
                                End If
                                SIDServizioEnterprise = .GetGuid(0)
                                ' The description is trimmed before it is shown or written into an
                                ' existing node.
                                Descrizione = .GetString(1).Trim
                                'Aggiunge un nuovo nodo se non è presente
                                NodoCorrenteAlbero = NodoPadre.FirstNode
                                Aggiorna = False
                                ' With no children yet the node is added directly, because the
                                ' scan below starts from FirstNode.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NuovoNodo = NodoPadre.Nodes.Add(Descrizione)
                                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServizioEnterprise)
                                    NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NuovoNodo.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                    NuovoNodo.Tag.SIDServizioEnterprise = SIDServizioEnterprise
                                    ' The icon index is computed by Icone_internal for this
                                    ' organisation and service, and the same index serves for the
                                    ' selected state.
                                    NuovoNodo.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDServizioEnterprise)
                                    NuovoNodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDServizioEnterprise)
                                Else
                                    ' The scan covers all current children for each row, including
                                    ' those added for earlier rows, matching on the SID in each
                                    ' Tag; a match only has its text refreshed, and the last match
                                    ' found is the one kept in NuovoNodo.
                                    For IndiceFiglio = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoCorrenteAlbero.Tag.SIDServizioEnterprise = SIDServizioEnterprise Then
                                            Aggiorna = True
                                            NuovoNodo = NodoCorrenteAlbero
                                            NuovoNodo.Text = Descrizione
                                        End If
                                        NodoCorrenteAlbero = NodoCorrenteAlbero.NextNode
                                    Next IndiceFiglio
                                    If Aggiorna = False Then
                                        NuovoNodo = NodoPadre.Nodes.Add(Descrizione)
                                        NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ServizioEnterprise)
                                        NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NuovoNodo.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                        NuovoNodo.Tag.SIDServizioEnterprise = SIDServizioEnterprise
                                        NuovoNodo.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDServizioEnterprise)
                                        NuovoNodo.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDServizioEnterprise)
                                    End If
                                End If

                                ' When a node to expand is given, its Tag's SIDServizioEnterprise
                                ' picks the matching child, which is selected and scrolled into
                                ' view; the child is already attached, so its TreeView is set.
                                If NodoEspandi IsNot Nothing Then
                                    If SIDServizioEnterprise = NodoEspandi.Tag.SIDServizioEnterprise Then
                                        NuovoNodo.TreeView.SelectedNode = NuovoNodo
                                        NuovoNodo.EnsureVisible()
                                    End If
                                End If

                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' A failed list query adds an access-denied child with the service-group icon,
                    ' whereas a failed count query uses the enterprise-service icon.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NuovoNodo.ForeColor = Color.Red
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.VietatoAllOperatore)
                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
                End If
            End If
        Else
            ' Reached only when the connection could not be opened; no child is added in that
            ' case.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Connessione is still Nothing if an exception occurs before it is created, for example on
        ' a late-bound Tag read, hence the check.
        If Not Connessione Is Nothing Then Connessione.Close()
        ' SwAggiornamentoProgressBar starts False, so the bar is hidden only if this call made it
        ' visible.
        If SwAggiornamentoProgressBar = True Then
            ProgressBarCaricamentoDati.Visible = False
        End If
        'Riabilita la proprietà di aggiornamento dell'albero dopo aver popolato i nodi
        Albero.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Adds or refreshes under NodoPadre the supplier whose SID equals ModuloFunzioni.GUID_SISTEMA
    ''' within the parent's organisation. Unlike the enterprise-service loader it does not suspend
    ''' tree redraws, remove earlier access-denied children or drive the progress bar.
    ''' </summary>
    Private Sub CaricaFornitoriPrimoValore(ByRef NodoPadre As TreeNode)
        Dim NuovoNodo As New TreeNode
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Dim NodoCorrente As Integer
        Dim Aggiorna As Boolean
        Dim NodoCorrenteAlbero As TreeNode
        ' The connection is created at declaration, and the Close in Finally is reached only after
        ' a successful Open.
        Dim Connessione As New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader
        Dim VerificaErrore As Boolean
        Dim DescrizioneErrore As String
        Dim Sql As String
        Dim SIDFornitore As Guid
        Dim Descrizione As String

        'Carico l'elenco dei Fornitori (in questo caso,
        'un solo Fornitore altrimenti l'operatore non visualizza l'albero)
        Try
            Connessione.Open()
        Catch Errore As Exception
            VerificaErrore = True
            DescrizioneErrore = Errore.Message
        End Try

        'Visualizza i Fornitori presenti nella rete
        If VerificaErrore = False Then
            ' The query runs inside this Try so the connection is closed in Finally even if
            ' reading or node creation throws.
            Try
            Sql = "Select SIDFornitore, DescrizioneFornitore, SwDisabled"
            Sql = Sql & " from Fornitori"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDFornitore = @SIDFornitore"
            Sql = Sql & " order by DescrizioneFornitore"
            Comando = New SqlCommand(Sql, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione)
            ' The supplier filter is fixed to GUID_SISTEMA, so the query looks up just that one
            ' supplier.
            Comando.Parameters.AddWithValue("@SIDFornitore", ModuloFunzioni.GUID_SISTEMA)
            Try
                Reader = Comando.ExecuteReader
            Catch Errore As Exception
                ' The reader's error message is not kept; the failure only switches to the
                ' access-denied child below.
                VerificaErrore = True
            End Try
            If VerificaErrore = False Then
                With Reader
                    If .HasRows Then
                        ' Only the first row is read; when there is no row nothing is added.
                        .Read()
                        SIDFornitore = .GetGuid(0)
                        Descrizione = .GetString(1).Trim
                        ' The third column is the disabled flag; when set, the uppercased
                        ' Disabilitato resource text is appended in parentheses so the label shows
                        ' the state.
                        If .GetBoolean(2) = True Then
                            Descrizione = Descrizione & " (" & My.Resources.Disabilitato.ToUpper & ")"
                        End If
                        'Aggiunge un nuovo nodo se non è presente
                        NodoCorrenteAlbero = NodoPadre.FirstNode
                        Aggiorna = False
                        If NodoPadre.FirstNode Is Nothing Then
                            NuovoNodo = NodoPadre.Nodes.Add(Descrizione)
                            NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.FornitoreRete)
                            NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NuovoNodo.Tag.SIDFornitore = SIDFornitore
                            ' The supplier icon is a fixed key looked up in the dynamic image
                            ' list, used for both normal and selected state.
                            NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                            NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                        Else
                            ' Same find-or-add pattern as for enterprise services, matched on the
                            ' SIDFornitore in each child's Tag; a match only has its text
                            ' refreshed.
                            For NodoCorrente = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoCorrenteAlbero.Tag.SIDFornitore = SIDFornitore Then
                                    Aggiorna = True
                                    NuovoNodo = NodoCorrenteAlbero
                                    NuovoNodo.Text = Descrizione
                                End If
                                NodoCorrenteAlbero = NodoCorrenteAlbero.NextNode
                            Next NodoCorrente
                            If Aggiorna = False Then
                                NuovoNodo = NodoPadre.Nodes.Add(Descrizione)
                                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.FornitoreRete)
                                NuovoNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NuovoNodo.Tag.SIDFornitore = SIDFornitore
                                NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                            End If
                        End If
                    End If
                End With
            Else
                ' A failed query adds a red access-denied child with the supplier-forbidden icon,
                ' tagged VietatoAllOperatore.
                NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NuovoNodo.ForeColor = Color.Red
                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.VietatoAllOperatore)
                NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
            End If
            Finally
            Connessione.Close()
            End Try
        Else
            ' Reached only when Open failed; the message joins the resource texts with the
            ' exception message captured earlier.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

End Class
