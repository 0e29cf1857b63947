' Loads the supplier branch of the structure tree from the database and, during contract searches,
' seeds supplier nodes with contract children. CaricaFornitori takes an organization node whose
' late-bound Tag carries SIDOrganizzazione and ConfigurazioneLanleRix. It drops placeholder
' children, can run a count query to size the progress bar, and loads the GUID_SISTEMA supplier
' first, then the other suppliers by description. Nodes already present are reused by matching
' SIDFornitore. When TipoRicercaCorrente_internal is CERCA_CONTRATTO, it calls CaricaContratti for
' the supplier matching NodoEspandi and CaricaContrattiPrimoValore for the others, which adds at
' most one contract node over its own connection.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LanleRix.ModuloFunzioni
Imports LanleRix.ModuliStampa
Imports LanleRix.StoredProcedures
Imports System.Xml.Linq
Imports LanleRix.Registry
Imports System.Text

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Neither ByRef argument is reassigned here. NodoPadre.Tag is used late-bound, so it must
    ''' expose NodoAperto, ConfigurazioneLanleRix and SIDOrganizzazione. NodoEspandi may be Nothing;
    ''' when set, its Tag.SIDFornitore picks the supplier to select or expand.
    ''' </summary>
    Private Sub CaricaFornitori(ByRef NodoPadre As TreeNode, ByRef NodoEspandi As TreeNode)
        Dim NodoProvv As New TreeNode
        Dim Nodo As TreeNode

        Dim indice_nodo As Int64
        Dim UltimoIndice As Int64
        Dim indice_figlio As Int64

        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix

        Dim ConnessioneDB As SqlConnection
        Dim Errore As Boolean
        Dim MessaggioErrore As String
        Dim Query As String
        Dim ComandoSql As SqlCommand
        Dim LettoreDB As SqlDataReader
        Dim Valore As Boolean

        Dim SIDFornitore As Guid
        Dim DescrizioneFornitore As String

        Dim NumeroRecord As Int64
        Dim IndicatoreProgressBar As Boolean

        ' The node is flagged as opened before any database work, so the flag stays set even when
        ' the connection or a query fails below.
        NodoPadre.Tag.NodoAperto = True
        ' Repainting is suspended for the many node changes. The Finally block's EndUpdate resumes
        ' it on every path, including the connection-failure path.
        Albero.BeginUpdate()
        Try

        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        'Rimuovo eventuali contratti inseriti nel caricamento precedente
        If NodoPadre.FirstNode IsNot Nothing Then
            ' Nodo moves to the next sibling before NodoProvv can be removed, because a detached
            ' node can no longer lead to its old sibling. Counting from the first to the saved
            ' last index visits each original child once. Only Default-tagged children, such as
            ' earlier access-denied nodes, are dropped; supplier nodes stay and are refreshed
            ' below, keeping their loaded children.
            Nodo = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index
            For indice_nodo = NodoPadre.FirstNode.Index To UltimoIndice
                NodoProvv = Nodo
                If indice_nodo <> UltimoIndice Then
                    Nodo = Nodo.NextNode
                End If
                If NodoProvv.Tag.TipoNodo = TipoNodoAlberoStruttura.Default Then
                    NodoProvv.Remove()
                End If
            Next
        End If

        ' The connection uses the server and database names held by the control. If Open throws,
        ' Errore is set and every query is skipped down to the message box.
        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal,
                                                                 NomeDataBase_internal))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Not Errore Then

            ' The count query runs only when a progress bar is attached. Without one,
            ' IndicatoreProgressBar and Errore are set False and loading goes on without progress
            ' updates.
            If ProgressBarCaricamentoDati IsNot Nothing Then
                IndicatoreProgressBar = True
                ProgressBarCaricamentoDati.Visible = True

                Query = "Select count(*) as NumeroRecord"
                Query = Query & " from Fornitori"
                Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
                ComandoSql = New SqlCommand(Query, ConnessioneDB)
                ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    LettoreDB = ComandoSql.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try
                If Not Errore Then
                    With LettoreDB
                        ' count(*) returns a single row, so Maximum becomes the organization's
                        ' supplier total, system supplier included. For example, 12 suppliers give
                        ' Maximum 12, and Value then reaches 12 after the last row read.
                        If .HasRows Then
                            .Read()
                            NumeroRecord = .GetInt32(0)
                            'IMPOSTO IL VALORE MASSIMO DELLA REGOLA
                            ProgressBarCaricamentoDati.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' If the count query fails, a red Default-tagged access-denied node is added.
                    ' Errore stays True, so no supplier query runs, and the Default tag lets the
                    ' next call remove this node.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Default)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPO_SERVIZI_VIETATO)
                End If
            Else
                IndicatoreProgressBar = False
                Errore = False
            End If

            If Not Errore Then

                ' indice_nodo is reused from the removal loop as the progress counter, restarting
                ' at 0.
                If IndicatoreProgressBar Then
                    indice_nodo = 0
                    ProgressBarCaricamentoDati.Value = indice_nodo
                End If

                ' The GUID_SISTEMA supplier gets its own query so that, when new, it is added
                ' before the alphabetically ordered suppliers. The second query excludes it with
                ' <>.
                Query = "Select SIDFornitore, DescrizioneFornitore, SwDisabled"
                Query = Query & " from Fornitori"
                Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"

                'Primo Valore
                '***********************************
                Query = Query & "   and SIDFornitore = @SIDFornitore"

                ComandoSql = New SqlCommand(Query, ConnessioneDB)
                ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                ComandoSql.Parameters.AddWithValue("@SIDFornitore", ModuloFunzioni.GUID_SISTEMA)
                Try
                    LettoreDB = ComandoSql.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try

                If Not Errore Then
                    With LettoreDB
                        ' At most the single system row is read here. With no rows, nothing is
                        ' added and the progress counter does not move.
                        If .HasRows Then
                            .Read()
                            If IndicatoreProgressBar Then
                                indice_nodo = indice_nodo + 1
                                ' Value is raised only while it does not exceed Maximum, because
                                ' ProgressBar.Value throws outside Minimum..Maximum. This can
                                ' happen when suppliers are added between the count and these
                                ' reads.
                                If indice_nodo <= ProgressBarCaricamentoDati.Maximum Then
                                    ProgressBarCaricamentoDati.Value = indice_nodo
                                End If
                            End If
                            SIDFornitore = .GetGuid(0)
                            ' The description is trimmed. When SwDisabled is true, the upper-cased
                            ' Disabilitato resource is appended in parentheses; for example
                            ' "Magazzino" becomes "Magazzino (" plus that text plus ")".
                            DescrizioneFornitore = .GetString(1).Trim
                            Valore = .GetBoolean(2)
                            If Valore Then
                                DescrizioneFornitore = DescrizioneFornitore & " (" & My.Resources.Disabilitato.ToUpper & ")"
                            End If
                            NodoProvv = NodoPadre.FirstNode
                            ' Valore is reused as the found flag for the scan of existing
                            ' children.
                            Valore = False
                            If NodoPadre.FirstNode Is Nothing Then
                                'NON ESISTE
                                Nodo = NodoPadre.Nodes.Add(DescrizioneFornitore)
                                ' New supplier nodes copy the configuration and organization SID
                                ' from the parent, because CaricaContrattiPrimoValore and later
                                ' loads read them from the node's own Tag.
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Fornitore)
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDFornitore = SIDFornitore
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                            Else
                                ' Every current child is compared on Tag.SIDFornitore. A match
                                ' keeps its children and expansion and only has its text
                                ' refreshed. The scan never stops early, so if two children share
                                ' a SID, the last one becomes Nodo.
                                For indice_figlio = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                    If NodoProvv.Tag.SIDFornitore = SIDFornitore Then
                                        Valore = True
                                        Nodo = NodoProvv
                                        Nodo.Text = DescrizioneFornitore
                                    End If
                                    NodoProvv = NodoProvv.NextNode
                                Next
                                If Not Valore Then
                                    'NON ESISTE
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneFornitore)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Fornitore)
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDFornitore = SIDFornitore
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                End If
                            End If
                            ' With a search target, CERCA_FORNITORE only selects the matching
                            ' supplier and scrolls it into view. CERCA_CONTRATTO also loads that
                            ' supplier's contracts through CaricaContratti and expands it, while
                            ' each other supplier gets just its first contract.
                            If NodoEspandi IsNot Nothing Then
                                If TipoRicercaCorrente_internal = TipoRicerca.CERCA_FORNITORE Then
                                    If SIDFornitore = NodoEspandi.Tag.SIDFornitore Then
                                        Nodo.TreeView.SelectedNode = Nodo
                                        Nodo.EnsureVisible()
                                    End If
                                End If
                                If TipoRicercaCorrente_internal = TipoRicerca.CERCA_CONTRATTO Then
                                    If SIDFornitore = NodoEspandi.Tag.SIDfornitore Then
                                        Nodo.TreeView.SelectedNode = Nodo
                                        CaricaContratti(Nodo, NodoEspandi)
                                        Nodo.Expand()
                                    Else
                                        CaricaContrattiPrimoValore(Nodo)
                                    End If
                                End If
                            Else
                                ' Without a search target, contract mode still seeds each supplier
                                ' with its first contract through CaricaContrattiPrimoValore.
                                If TipoRicercaCorrente_internal = TipoRicerca.CERCA_CONTRATTO Then
                                    CaricaContrattiPrimoValore(Nodo)
                                End If
                            End If
                        End If
                        .Close()
                    End With
                Else
                    ' If the system-supplier query fails, a red Default node with the forbidden
                    ' supplier icon is added in place of the supplier.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Default)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                End If

                ' Second pass: every other supplier of the organization, sorted by description.
                ' Each is added or refreshed, and expanded or seeded, exactly as the system
                ' supplier was.
                Query = "Select SIDFornitore, DescrizioneFornitore, SwDisabled"
                Query = Query & " from Fornitori"
                Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"

                'Valori Successivi
                '***********************************
                Query = Query & "   and SIDFornitore <> @SIDFornitore"
                Query = Query & " order by DescrizioneFornitore"

                ComandoSql = New SqlCommand(Query, ConnessioneDB)
                ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                ComandoSql.Parameters.AddWithValue("@SIDFornitore", ModuloFunzioni.GUID_SISTEMA)
                Try
                    LettoreDB = ComandoSql.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MessaggioErrore = ex.Message
                End Try

                If Not Errore Then
                    With LettoreDB
                        If .HasRows Then
                            ' Each row advances the progress counter, continuing from where the
                            ' system supplier left it, so with Maximum 12 the eleventh row here
                            ' sets Value to 12.
                            Do While .Read

                                If IndicatoreProgressBar Then
                                    indice_nodo = indice_nodo + 1
                                    If indice_nodo <= ProgressBarCaricamentoDati.Maximum Then
                                        ProgressBarCaricamentoDati.Value = indice_nodo
                                    End If
                                End If

                                SIDFornitore = .GetGuid(0)
                                DescrizioneFornitore = .GetString(1).Trim
                                Valore = .GetBoolean(2)
                                If Valore Then
                                    DescrizioneFornitore = DescrizioneFornitore & " (" & My.Resources.Disabilitato.ToUpper & ")"
                                End If
                                NodoProvv = NodoPadre.FirstNode
                                Valore = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    'NON ESISTE
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneFornitore)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Fornitore)
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDFornitore = SIDFornitore
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                Else
                                    For indice_figlio = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoProvv.Tag.SIDFornitore = SIDFornitore Then
                                            Valore = True
                                            Nodo = NodoProvv
                                            Nodo.Text = DescrizioneFornitore
                                        End If
                                        NodoProvv = NodoProvv.NextNode
                                    Next
                                    If Not Valore Then
                                        'NON ESISTE
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneFornitore)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Fornitore)
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDFornitore = SIDFornitore
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE)
                                    End If
                                End If
                                If NodoEspandi IsNot Nothing Then
                                    If TipoRicercaCorrente_internal = TipoRicerca.CERCA_FORNITORE Then
                                        If SIDFornitore = NodoEspandi.Tag.SIDFornitore Then
                                            Nodo.TreeView.SelectedNode = Nodo
                                            Nodo.EnsureVisible()
                                        End If
                                    End If
                                    If TipoRicercaCorrente_internal = TipoRicerca.CERCA_CONTRATTO Then
                                        If SIDFornitore = NodoEspandi.Tag.SIDfornitore Then
                                            Nodo.TreeView.SelectedNode = Nodo
                                            CaricaContratti(Nodo, NodoEspandi)
                                            Nodo.Expand()
                                        Else
                                            CaricaContrattiPrimoValore(Nodo)
                                        End If
                                    End If
                                Else
                                    If TipoRicercaCorrente_internal = TipoRicerca.CERCA_CONTRATTO Then
                                        CaricaContrattiPrimoValore(Nodo)
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' If the query for the remaining suppliers fails, the same kind of red Default
                    ' node is added; it is cleared on the next load.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Default)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FORNITORE_VIETATO)
                End If
            End If
        Else
            ' Reached only when Open failed. The message joins localized resource text with the
            ' exception message captured above.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " &
                   My.Resources.Il_sistema_ha_risposto_con_il_messaggio &
                   ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Runs on every path: it closes the connection if one was created, hides the progress bar
        ' only if it was shown, and resumes tree drawing.
        If Not ConnessioneDB Is Nothing Then ConnessioneDB.Close()
        If IndicatoreProgressBar Then
            ProgressBarCaricamentoDati.Visible = False
        End If
        Albero.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Adds at most one contract child to a supplier node, using the organization, supplier and
    ''' configuration stored in that node's Tag. It opens its own connection, which lets
    ''' CaricaFornitori call it while its own reader is still open on the other connection.
    ''' </summary>
    Private Sub CaricaContrattiPrimoValore(ByRef NodoPadre As TreeNode)

        Dim NodoProvv As New TreeNode
        Dim Nodo As TreeNode

        Dim SIDOrganizzazione As Guid
        Dim SIDFornitore As Guid

        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix

        Dim ConnessioneDB As SqlConnection
        Dim Errore As Boolean
        Dim MessaggioErrore As String
        Dim Query As String
        Dim ComandoSql As SqlCommand
        Dim LettoreDB As SqlDataReader
        Dim Valore As Boolean

        Dim SIDContratto As Guid
        Dim DescrizioneContratto As String
        Dim indice_nodo As Int32

        ' These values come from the Tag set when CaricaFornitori created the supplier node, so
        ' the parent must be a supplier node.
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDFornitore = NodoPadre.Tag.SIDFornitore
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal,
                                                                 NomeDataBase_internal))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try
        If Not Errore Then
            Try

            Query = "Select SIDContratto, DescrizioneContratto, SwDisabled"
            Query = Query & " from Contratti"
            Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
            Query = Query & "   and SIDFornitore = @SIDFornitore"

            'Primo Valore
            '***********************************
            Query = Query & "   and SIDContratto = @SIDFornitore"


            ComandoSql = New SqlCommand(Query, ConnessioneDB)
            ' Here the SIDs are bound as Guid values, unlike the string form used in
            ' CaricaFornitori.
            ComandoSql.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoSql.Parameters.AddWithValue("@SIDFornitore", SIDFornitore)
            Try
                LettoreDB = ComandoSql.ExecuteReader
            Catch ex As Exception
                Errore = True
            End Try

            If Not Errore Then
                With LettoreDB
                    ' With no matching row, the supplier node is left unchanged and no placeholder
                    ' is added.
                    If .HasRows Then
                        .Read()
                        SIDContratto = .GetGuid(0)
                        DescrizioneContratto = .GetString(1).Trim
                        Valore = .GetBoolean(2)
                        If Valore Then
                            DescrizioneContratto = DescrizioneContratto & " (" & My.Resources.Disabilitato.ToUpper & ")"
                        End If
                        ' Existing children are scanned by Tag.SIDContratto, so repeated calls on
                        ' the same supplier refresh the text instead of adding a duplicate
                        ' contract node.
                        NodoProvv = NodoPadre.FirstNode
                        Valore = False
                        If NodoPadre.FirstNode Is Nothing Then
                            'NON ESISTE
                            Nodo = NodoPadre.Nodes.Add(DescrizioneContratto)
                            ' Contract nodes are tagged GruppoTabelleProtetteTabella and inherit
                            ' the organization and supplier SIDs from the parent's Tag.
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoTabelleProtetteTabella)
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDFornitore = NodoPadre.Tag.SIDFornitore
                            Nodo.Tag.SIDContratto = SIDContratto
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                        Else
                            For indice_nodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoProvv.Tag.SIDContratto = SIDContratto Then
                                    Valore = True
                                    Nodo = NodoProvv
                                    Nodo.Text = DescrizioneContratto
                                End If
                                NodoProvv = NodoProvv.NextNode
                            Next
                            If Not Valore Then
                                'NON ESISTE
                                Nodo = NodoPadre.Nodes.Add(DescrizioneContratto)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.GruppoTabelleProtetteTabella)
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDFornitore = NodoPadre.Tag.SIDFornitore
                                Nodo.Tag.SIDContratto = SIDContratto
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                            End If
                        End If

                    End If

                End With
            Else

                ' A query failure adds a red Default-tagged access-denied node. Unlike a
                ' connection failure, no message box is shown and MessaggioErrore is not filled.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Default)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)

            End If

            Finally
            ' Closing the connection here also ends the reader, which is not closed explicitly
            ' above.
            ConnessioneDB.Close()
            End Try
        Else
            ' Each call reports its own connection failure. A contract search over many suppliers
            ' calls this once per supplier, so it can show several boxes in a row.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database &
                   ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio &
                   ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If


    End Sub

End Class
