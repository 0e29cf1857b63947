' Fills a tree node with the contracts of one organization and supplier, read from the Contratti
' table over a SqlConnection built from details stored in the parent node's tag. For each contract
' row it either builds a full branch or renames a node that already carries the same contract
' identifier. A full branch is a contract node holding a Grafici folder with Backlog, SLA and
' Valutazione charts, plus Coperture and Priorità folders that helper routines populate. Every
' created node's tag gets the same server, database, configuration, version and identifiers, so
' later loaders can work from that node alone. An optional progress bar is sized by a count query
' that runs first with the same filter. Failed queries leave a red access-denied placeholder that
' the next load removes, and a Finally block closes the reader and connection, resumes tree
' painting and restores the cursor.
Imports System.Data.SqlClient

Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Partial Public Class Asset

    Inherits System.Windows.Forms.UserControl

#Region " Old CaricaContratti() -> 3.5.0 "

    ''' <summary>
    ''' Loads or refreshes the contract children of NodoPadre. Its tag must expose NomeServer,
    ''' NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase, SIDOrganizzazione and SIDFornitore,
    ''' all read late-bound because Tag is typed Object. Database errors are not thrown to the
    ''' caller: a failed connection becomes a message box and a failed query becomes an
    ''' access-denied child node.
    ''' </summary>
    Private Sub OLD_CaricaContratti350(ByRef NodoPadre As TreeNode, ByVal NodoEspandi As TreeNode)
        ' The node is flagged as opened before any loading starts, so the flag stays set even when
        ' the connection fails further down.
        NodoPadre.Tag.NodoAperto = True

        ' These branch variables are reassigned for each contract row that needs a new branch;
        ' they hold no state between rows.
        Dim NodoPrincipale As TreeNode
        Dim NodoGrafici As TreeNode
        Dim NodoGraficoBacklog As TreeNode
        Dim NodoGraficoLivelloServizio As TreeNode
        Dim NodoGraficoValutazione As TreeNode
        Dim NodoCoperture As TreeNode
        Dim NodoTipiPriorità As TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim SIDOrganizzazione As Guid
        Dim SIDFormitore As Guid
        Dim SIDContratto As Guid
        Dim DescrizioneContratto As String

        '
        ' Numero di record da leggere dal database.
        ' Il valore può essere utilizzato da qualsiasi routine per impostare la progress bar.
        '
        Dim NumeroRecord As Long

        ' Indice is first the counter of the placeholder-removal loop and then the count of rows
        ' read for the progress bar. Indice1 serves as a loop bound or counter when scanning
        ' children, which keeps the scan from disturbing the progress count.
        Dim Indice As Long
        Dim Indice1 As Long

        ' NodoCorrente walks siblings through NextNode. NodoCheck records whether the current
        ' contract row matched an existing child.
        Dim NodoCorrente As TreeNode
        Dim NodoCheck As Boolean

        Dim ConnessioneDB As SqlConnection
        Dim Comando As SqlCommand

        Dim ProgressBar As Boolean

        Dim StrSQL As String

        Dim DrLANLERIX As SqlDataReader

        ' These flags replace exceptions. Each Catch sets one and stores the message, and later
        ' branches test the flags instead of leaving the method.
        Dim ErroreConnessione As Boolean
        Dim MessaggioErroreConnessione As String
        Dim ErroreComando As Boolean


        ' Paired with MostraCursoreDefault in the Finally block, so the default cursor returns on
        ' any exit from the Try block.
        RaiseEvent MostraCursoreClessidra()

        ' Suspends tree repainting while many nodes are added or removed; EndUpdate in the Finally
        ' block resumes it.
        Albero.BeginUpdate()

        ' The server, database, configuration, version and identifiers come from the parent tag.
        ' They are copied into every node created below, so each contract branch can reach the
        ' same database without walking up the tree.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, StoredProcedures.ConfigurazioneLanleRix)
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDFormitore = NodoPadre.Tag.SIDFornitore

        ' The SP instance is used here only to build the connection string, and it carries the
        ' control's connection timeout.
        Dim StoredProc As New StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        '
        ' Rimozione nodo vuoto
        '
        If Not NodoPadre.FirstNode Is Nothing Then
            ' The next sibling is fetched before the current node may be removed, because a
            ' removed node no longer links to its former neighbours. The number of passes is fixed
            ' by the original first and last indexes. Example with children A, empty B and C:
            ' Indice1 is 2. Pass 0 takes A and moves to B, pass 1 takes B, moves to C and removes
            ' B, and pass 2 takes C.
            NodoCorrente = NodoPadre.FirstNode
            Indice1 = NodoPadre.LastNode.Index
            For Indice = NodoPadre.FirstNode.Index To Indice1
                NodoPrincipale = NodoCorrente
                ' On the last pass NextNode would be Nothing, so the pointer stays on the final
                ' node.
                If Not Indice = Indice1 Then
                    NodoCorrente = NodoCorrente.NextNode
                End If

                ' Placeholders tagged NodoVuoto are dropped, including access-denied nodes left by
                ' an earlier failed load, so they do not remain among the refreshed contracts.
                If NodoPrincipale.Tag.TipoNodo = TipoNodoAlberoStruttura.NodoVuoto Then
                    NodoPrincipale.Remove()
                End If

            Next
        End If

        ' Whatever path is taken below, the Finally block closes the reader and connection, hides
        ' the progress bar, resumes painting and resets the cursor.
        Try
        ConnessioneDB = New SqlConnection(StoredProc.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' A failed Open is caught and only recorded. Its message is shown by the MsgBox in the
            ' outer Else branch, and no query is run.
            ConnessioneDB.Open()

        Catch Eccezione As Exception
            ErroreConnessione = True
            MessaggioErroreConnessione = Eccezione.Message

        End Try

        If Not ErroreConnessione Then

            '
            ' ProgressBar.
            '
            ' A seconda delle chiamate, può essere pilotata dall'esterno tramite la proprietà ProgressBarCaricamentoDati.
            '
            If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then

                ProgressBar = True

                ProgressBarCaricamentoDati_internal.Visible = True

                ' The count uses exactly the filter of the data query below, so Maximum equals the
                ' number of rows that query returns at the time of counting. Rows whose
                ' SIDContratto equals the supplier identifier are left out of both queries.
                StrSQL = "Select count(*) as NumeroRecord"
                StrSQL &= " from Contratti"
                StrSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL &= "   and SIDFornitore = @SIDFornitore"
                StrSQL &= "   and SIDContratto <> @SIDFornitore"

                Comando = New SqlCommand(StrSQL, ConnessioneDB)
                ' The identifiers are bound as parameters rather than joined into the SQL text.
                ' @SIDFornitore appears twice in the text but needs only one parameter.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDFornitore", SIDFormitore)

                Try
                    ' Any failure here sets ErroreComando, which adds the access-denied node below
                    ' and also skips the data query.
                    DrLANLERIX = Comando.ExecuteReader

                Catch Eccezione As Exception
                    ErroreComando = True
                    MessaggioErroreConnessione = Eccezione.Message

                End Try

                If Not ErroreComando Then

                    With DrLANLERIX
                        If .HasRows Then
                            .Read()
                            ' count(*) yields an int, read with GetInt32 and stored in the Long.
                            ' For example, 12 matching contracts give a Maximum of 12.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = CType(NumeroRecord, Integer)

                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        ' The reader must be closed before the next ExecuteReader on this
                        ' connection, because a SqlConnection allows only one open reader unless
                        ' multiple active result sets are enabled.
                        .Close()
                    End With

                Else
                    ' The red node is tagged NodoVuoto, so the removal step at the start of the
                    ' next load takes it away again.
                    NodoPrincipale = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    With NodoPrincipale
                        .ForeColor = Color.Red
                        .Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoVuoto)

                        .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                        .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                    End With

                End If

            Else
                ProgressBar = False
                ' Clearing ErroreComando here lets the data query run when there is no progress
                ' bar to size.
                ErroreComando = False

            End If

            ' When the count query has failed, the data query is skipped because the access-denied
            ' node is already in place.
            If Not ErroreComando Then

                If ProgressBar Then
                    ' The bar restarts from zero; Indice is then raised by one per row read.
                    Indice = 0
                    ProgressBarCaricamentoDati_internal.Value = CType(Indice, Integer)
                End If

                ' Ordering by description puts new branches in alphabetical order when the parent
                ' starts empty. Branches added to a parent that already has children are appended
                ' after them instead.
                StrSQL = "Select SIDContratto, DescrizioneContratto"
                StrSQL &= " from Contratti"
                StrSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StrSQL &= "   and SIDFornitore = @SIDFornitore"
                StrSQL &= "   and SIDContratto <> @SIDFornitore"
                StrSQL &= " order by DescrizioneContratto"

                Comando = New SqlCommand(StrSQL, ConnessioneDB)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDFornitore", SIDFormitore)

                Try
                    DrLANLERIX = Comando.ExecuteReader

                Catch Eccezione As Exception
                    ErroreComando = True
                    MessaggioErroreConnessione = Eccezione.Message

                End Try

                If Not ErroreComando Then
                    With DrLANLERIX
                        If .HasRows Then
                            While .Read
                                If ProgressBar Then
                                    Indice += CType(1, Long)
                                    ' Setting ProgressBar.Value above Maximum throws, so the value
                                    ' stops at Maximum if more rows arrive than were counted.
                                    ' Example: with Maximum 5, a sixth row leaves Value at 5.
                                    If Indice <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = CType(Indice, Integer)
                                    End If
                                End If

                                SIDContratto = .GetGuid(0)
                                ' Leading and trailing blanks are stripped before the description
                                ' becomes the node label.
                                DescrizioneContratto = .GetString(1).Trim

                                ' Each row restarts the scan of existing children from the first
                                ' one. NodoCheck starts False and becomes True on a match.
                                NodoCorrente = NodoPadre.FirstNode
                                NodoCheck = False

                                ' When the parent has no children there is nothing to match, so
                                ' the full branch is created at once.
                                If NodoPadre.FirstNode Is Nothing Then
                                    '
                                    ' Primo nodo
                                    '
                                    ' Contratto
                                    NodoPrincipale = NodoPadre.Nodes.Add(DescrizioneContratto)
                                    With NodoPrincipale
                                        ' The tag is a TipoNodo of the contract kind plus the full
                                        ' context. The chart, coverage and priority nodes below
                                        ' repeat this pattern so the routines that expand them can
                                        ' connect on their own.
                                        .Tag = New TipoNodo(TipoNodoAlberoStruttura.Contratto)
                                        .Tag.NomeServer = NomeServer
                                        .Tag.NomeDataBase = NomeDataBase
                                        .Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        .Tag.VersioneDataBase = VersioneDataBase
                                        .Tag.SIDOrganizzazione = SIDOrganizzazione
                                        .Tag.SIDFornitore = SIDFormitore
                                        .Tag.SIDContratto = SIDContratto

                                        .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                        .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)

                                    End With

                                    ' Nodo Grafici
                                    NodoGrafici = NodoPrincipale.Nodes.Add(My.Resources.Grafici)
                                    ' Folder nodes show the closed-folder icon normally and the
                                    ' open-folder icon when selected.
                                    With NodoGrafici
                                        .Tag = New TipoNodo(TipoNodoAlberoStruttura.Grafici)
                                        .Tag.NomeServer = NomeServer
                                        .Tag.NomeDataBase = NomeDataBase
                                        .Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        .Tag.VersioneDataBase = VersioneDataBase
                                        .Tag.SIDOrganizzazione = SIDOrganizzazione
                                        .Tag.SIDFornitore = SIDFormitore
                                        .Tag.SIDContratto = SIDContratto

                                        .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                    End With

                                    ' Grafici
                                    NodoGraficoBacklog = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                    ' The three chart nodes are leaves under Grafici, and each
                                    ' uses one icon for both the normal and the selected state.
                                    With NodoGraficoBacklog
                                        .Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBackLog)
                                        .Tag.NomeServer = NomeServer
                                        .Tag.NomeDataBase = NomeDataBase
                                        .Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        .Tag.VersioneDataBase = VersioneDataBase
                                        .Tag.SIDOrganizzazione = SIDOrganizzazione
                                        .Tag.SIDFornitore = SIDFormitore
                                        .Tag.SIDContratto = SIDContratto

                                        .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                        .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                    End With

                                    ' The SLA label is the resource text with " (SLA)" appended.
                                    NodoGraficoLivelloServizio = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                    With NodoGraficoLivelloServizio
                                        .Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoLivelloDelServizio)
                                        .Tag.NomeServer = NomeServer
                                        .Tag.NomeDataBase = NomeDataBase
                                        .Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        .Tag.VersioneDataBase = VersioneDataBase
                                        .Tag.SIDOrganizzazione = SIDOrganizzazione
                                        .Tag.SIDFornitore = SIDFormitore
                                        .Tag.SIDContratto = SIDContratto

                                        .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                        .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                    End With

                                    NodoGraficoValutazione = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                    With NodoGraficoValutazione
                                        .Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoValutazione)
                                        .Tag.NomeServer = NomeServer
                                        .Tag.NomeDataBase = NomeDataBase
                                        .Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        .Tag.VersioneDataBase = VersioneDataBase
                                        ' The organization value is read straight from the parent
                                        ' tag; it holds the same value stored earlier in
                                        ' SIDOrganizzazione.
                                        .Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        .Tag.SIDFornitore = SIDFormitore
                                        .Tag.SIDContratto = SIDContratto

                                        .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                        .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

                                    End With

                                    ' Coperture
                                    NodoCoperture = NodoPrincipale.Nodes.Add(My.Resources.Coperture)
                                    With NodoCoperture
                                        .Tag = New TipoNodo(TipoNodoAlberoStruttura.Coperture)
                                        .Tag.NomeServer = NomeServer
                                        .Tag.NomeDataBase = NomeDataBase
                                        .Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        .Tag.VersioneDataBase = VersioneDataBase
                                        .Tag.SIDOrganizzazione = SIDOrganizzazione
                                        .Tag.SIDFornitore = SIDFormitore
                                        .Tag.SIDContratto = SIDContratto

                                        .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                    End With

                                    ' The call comes after the Coperture tag is filled, so the
                                    ' node it receives already carries the contract's server,
                                    ' database and identifiers.
                                    CaricaContrattiTipiCopertura350PrimoValore(NodoCoperture)

                                    ' Priorità
                                    NodoTipiPriorità = NodoPrincipale.Nodes.Add(My.Resources.Priorità)
                                    With NodoTipiPriorità
                                        .Tag = New TipoNodo(TipoNodoAlberoStruttura.TipiPriorità)
                                        .Tag.NomeServer = NomeServer
                                        .Tag.NomeDataBase = NomeDataBase
                                        .Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        .Tag.VersioneDataBase = VersioneDataBase
                                        .Tag.SIDOrganizzazione = SIDOrganizzazione
                                        .Tag.SIDFornitore = SIDFormitore
                                        .Tag.SIDContratto = SIDContratto

                                        .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                    End With

                                    ' As with Coperture, the Priorità node is fully tagged before
                                    ' it is handed to its loader.
                                    CaricaContrattiTipiPriorità350PrimoValore(NodoTipiPriorità)

                                Else
                                    '
                                    ' Nodi successivi
                                    '
                                    For Indice1 = NodoPadre.FirstNode.Index _
                                        To NodoPadre.LastNode.Index

                                        ' Each existing child is visited once, with Indice1 as the
                                        ' counter so that Indice keeps the progress count. The
                                        ' Guids are compared through their text form, which is
                                        ' identical for equal Guids. The scan continues to the
                                        ' last child even after a match.
                                        If NodoCorrente.Tag.SIDContratto.ToString = _
                                            SIDContratto.ToString Then

                                            NodoCheck = True

                                            NodoPrincipale = NodoCorrente
                                            ' A matching node keeps its position and its children;
                                            ' only its label is updated with the current
                                            ' description.
                                            NodoPrincipale.Text = DescrizioneContratto

                                            ' The matched node's child folders are picked out by
                                            ' the kind stored in their tags.
                                            For Each NodoFiglio As TreeNode In NodoPrincipale.Nodes
                                                Select Case NodoFiglio.Tag.TipoNodo
                                                    Case TipoNodoAlberoStruttura.Grafici
                                                        NodoGrafici = NodoFiglio
                                                    Case TipoNodoAlberoStruttura.Coperture
                                                        NodoCoperture = NodoFiglio
                                                    Case TipoNodoAlberoStruttura.TipoPriorità
                                                        NodoTipiPriorità = NodoFiglio
                                                End Select

                                            Next

                                        End If

                                        ' The pointer advances on every pass. After the last child
                                        ' it becomes Nothing, and the loop ends on that same pass.
                                        NodoCorrente = NodoCorrente.NextNode

                                    Next

                                    ' No child carries this contract identifier, so a new branch
                                    ' is appended after the existing children, built exactly as in
                                    ' the empty-parent case.
                                    If Not NodoCheck Then
                                        ' Contratto
                                        NodoPrincipale = NodoPadre.Nodes.Add(DescrizioneContratto)
                                        With NodoPrincipale
                                            .Tag = New TipoNodo(TipoNodoAlberoStruttura.Contratto)
                                            .Tag.NomeServer = NomeServer
                                            .Tag.NomeDataBase = NomeDataBase
                                            .Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            .Tag.VersioneDataBase = VersioneDataBase
                                            .Tag.SIDOrganizzazione = SIDOrganizzazione
                                            .Tag.SIDFornitore = SIDFormitore
                                            .Tag.SIDContratto = SIDContratto

                                            .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)
                                            .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO)

                                        End With

                                        ' Nodo Grafici
                                        NodoGrafici = NodoPrincipale.Nodes.Add(My.Resources.Grafici)
                                        With NodoGrafici
                                            .Tag = New TipoNodo(TipoNodoAlberoStruttura.Grafici)
                                            .Tag.NomeServer = NomeServer
                                            .Tag.NomeDataBase = NomeDataBase
                                            .Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            .Tag.VersioneDataBase = VersioneDataBase
                                            .Tag.SIDOrganizzazione = SIDOrganizzazione
                                            .Tag.SIDFornitore = SIDFormitore
                                            .Tag.SIDContratto = SIDContratto

                                            .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                        End With

                                        ' Grafici
                                        NodoGraficoBacklog = NodoGrafici.Nodes.Add(My.Resources.Backlog)
                                        With NodoGraficoBacklog
                                            .Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoBackLog)
                                            .Tag.NomeServer = NomeServer
                                            .Tag.NomeDataBase = NomeDataBase
                                            .Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            .Tag.VersioneDataBase = VersioneDataBase
                                            .Tag.SIDOrganizzazione = SIDOrganizzazione
                                            .Tag.SIDFornitore = SIDFormitore
                                            .Tag.SIDContratto = SIDContratto

                                            .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)
                                            .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_BACKLOG)

                                        End With

                                        NodoGraficoLivelloServizio = NodoGrafici.Nodes.Add(My.Resources.Livello_del_servizio & " (SLA)")
                                        With NodoGraficoLivelloServizio
                                            .Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoLivelloDelServizio)
                                            .Tag.NomeServer = NomeServer
                                            .Tag.NomeDataBase = NomeDataBase
                                            .Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            .Tag.VersioneDataBase = VersioneDataBase
                                            .Tag.SIDOrganizzazione = SIDOrganizzazione
                                            .Tag.SIDFornitore = SIDFormitore
                                            .Tag.SIDContratto = SIDContratto

                                            .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)
                                            .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_SLA)

                                        End With

                                        NodoGraficoValutazione = NodoGrafici.Nodes.Add(My.Resources.Valutazione)
                                        With NodoGraficoValutazione
                                            .Tag = New TipoNodo(TipoNodoAlberoStruttura.GraficoValutazione)
                                            .Tag.NomeServer = NomeServer
                                            .Tag.NomeDataBase = NomeDataBase
                                            .Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            .Tag.VersioneDataBase = VersioneDataBase
                                            .Tag.SIDOrganizzazione = SIDOrganizzazione
                                            .Tag.SIDFornitore = SIDFormitore
                                            .Tag.SIDContratto = SIDContratto

                                            .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)
                                            .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRAFICO_VALUTAZIONE)

                                        End With

                                        ' Coperture
                                        NodoCoperture = NodoPrincipale.Nodes.Add(My.Resources.Coperture)
                                        With NodoCoperture
                                            .Tag = New TipoNodo(TipoNodoAlberoStruttura.Coperture)
                                            .Tag.NomeServer = NomeServer
                                            .Tag.NomeDataBase = NomeDataBase
                                            .Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            .Tag.VersioneDataBase = VersioneDataBase
                                            .Tag.SIDOrganizzazione = SIDOrganizzazione
                                            .Tag.SIDFornitore = SIDFormitore
                                            .Tag.SIDContratto = SIDContratto

                                            .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                        End With

                                        ' The coverage loader is again called only after the
                                        ' Coperture node's tag is complete.
                                        CaricaContrattiTipiCopertura350PrimoValore(NodoCoperture)

                                        ' Priorità
                                        NodoTipiPriorità = NodoPrincipale.Nodes.Add(My.Resources.Priorità)
                                        With NodoTipiPriorità
                                            .Tag = New TipoNodo(TipoNodoAlberoStruttura.TipiPriorità)
                                            .Tag.NomeServer = NomeServer
                                            .Tag.NomeDataBase = NomeDataBase
                                            .Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            .Tag.VersioneDataBase = VersioneDataBase
                                            .Tag.SIDOrganizzazione = SIDOrganizzazione
                                            .Tag.SIDFornitore = SIDFormitore
                                            .Tag.SIDContratto = SIDContratto

                                            .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                        End With

                                        ' The priority loader likewise receives a fully tagged
                                        ' Priorità node.
                                        CaricaContrattiTipiPriorità350PrimoValore(NodoTipiPriorità)

                                    End If

                                End If

                            End While
                        End If
                        ' Closing the reader here releases the connection. The Finally block
                        ' closes it again, which has no effect on a reader that is already closed.
                        .Close()

                    End With
                Else
                    ' A failed data query gives the same red NodoVuoto placeholder as a failed
                    ' count query, so the next load removes it too.
                    NodoPrincipale = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    With NodoPrincipale
                        .ForeColor = Color.Red
                        .Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoVuoto)

                        .ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)
                        .SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONTRATTO_VIETATO)

                    End With

                End If

            End If

        Else
            ' On a connection failure only the message box appears. No node is added, and the
            ' parent's children stay as they were after the placeholders were removed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & _
                ": " & MessaggioErroreConnessione, MsgBoxStyle.OkOnly, _
                My.Resources.Attenzione)

        End If

        Finally
        ' Object locals start as Nothing in Visual Basic, so these checks skip a reader or
        ' connection that was never created.
        If Not DrLANLERIX Is Nothing Then DrLANLERIX.Close()
        If Not ConnessioneDB Is Nothing Then ConnessioneDB.Close()

        ' ProgressBar is True only when the bar was made visible before the count query, so the
        ' bar is hidden only in that case.
        If ProgressBar Then

            ProgressBarCaricamentoDati_internal.Visible = False

        End If

        ' Matches the BeginUpdate made before the Try block, so the tree repaints with all the
        ' nodes added during the load.
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

#End Region

End Class
