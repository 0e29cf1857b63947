' Fills a tree-view parent node with child nodes read from SQL Server. One method lists a
' contract's priority types; the other adds the contract's default coverage type. Both take the
' server, database, configuration, version and identifying GUIDs from the parent node's Tag, open
' a connection and run a query built from those GUIDs. For each row they either rename the child
' whose Tag carries the same GUID or add a new child whose Tag copies the parent's context plus
' the row's GUID. A query error adds a red access-denied child and a connection error shows a
' message box, while only the priority loader drives the progress bar, suspends redraw and
' switches the cursor, undoing all three in its Finally block.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms
Imports LanleRix.Registry
Imports msdn = Microsoft.Win32

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Metodi Privati"

    ''' <summary>
    ''' Refreshes a contract node's priority children. Matching children are renamed rather than
    ''' rebuilt, so the same TreeNode objects, with their subnodes, stay in place. Tag is Object, so
    ''' every member read from NodoPadre.Tag is resolved late-bound at run time and must exist on
    ''' the object stored there.
    ''' </summary>
    Private Sub CaricaContrattiTipiPriorità350(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim Nodo As New TreeNode
        Dim indice As Long
        Dim maxIndice As Long
        Dim OK As Boolean
        Dim NodoCorrente As System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDB As String
        Dim ConfigurazioneInt As ConfigurazioneLanleRix
        Dim VersioneDB As System.Version
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim rs As SqlDataReader
        Dim OccorsoErroreConnessione As Boolean
        Dim MessaggioErrore As String
        Dim OccorsoErroreDB As Boolean
        Dim SQL As String
        Dim SIDOrganizzazione As Guid
        Dim SIDFornitore As Guid
        Dim SIDContratto As Guid
        Dim SIDPriorità As Guid
        Dim DescrizionePriorità As String
        Dim NumeroPrioritàInt As Long
        Dim GestisciBarraCaricamentoDati As Boolean
        ' Built with the control's connection timeout and used here only to produce the connection
        ' string.
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        '***** Nodo aperto
        NodoPadre.Tag.NodoAperto = True

        ' Paired with MostraCursoreDefault in the Finally block, so the cursor is restored even
        ' when an exception escapes.
        RaiseEvent MostraCursoreClessidra()

        ' Called before the Try so that the EndUpdate in Finally always matches it; repainting
        ' stays suspended while children are removed and added.
        Me.Albero.BeginUpdate()
        Try

        ' Copied once so that every new child can be given the same server, database and
        ' identifiers as its parent.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDB = NodoPadre.Tag.NomeDataBase
        ConfigurazioneInt = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDFornitore = NodoPadre.Tag.SIDFornitore
        SIDContratto = NodoPadre.Tag.SIDContratto

        If Not NodoPadre.FirstNode Is Nothing Then

            '***** Rimozione di tutti i nodi inseriti
            NodoCorrente = NodoPadre.FirstNode
            ' Example: three children with indices 0, 1 and 2 make the loop run three times; if
            ' child 1 is access-denied, NodoCorrente has already moved to child 2 before child 1
            ' is removed, so the walk continues even though indices shift.
            indice = NodoPadre.FirstNode.Index
            maxIndice = NodoPadre.LastNode.Index
            While indice <= maxIndice
                Nodo = NodoCorrente

                ' On the last child NextNode would give Nothing, so the pointer is left where it
                ' is and the counter alone ends the loop.
                If indice <> maxIndice Then
                    NodoCorrente = NodoCorrente.NextNode
                End If

                ' Only access-denied placeholders from an earlier load are removed; priority
                ' children stay so they can be matched and renamed below.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.Vietato Then

                    Nodo.Remove()

                End If

                indice = indice + 1

            End While

        End If

        '***** Connessione al Server
        cn = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDB))

        ' Open failures are recorded instead of thrown, so control reaches the message box in the
        ' final Else.
        Try
            cn.Open()
        Catch ex As Exception
            OccorsoErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try

        If OccorsoErroreConnessione = False Then

            ' The progress bar is optional; when it is Nothing the count query is skipped and
            ' loading goes straight to the listing query.
            If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then

                GestisciBarraCaricamentoDati = True
                Me.ProgressBarCaricamentoDati_internal.Visible = True

                ' Uses the same filter as the listing query, so the count gives the bar's Maximum
                ' before any row is read.
                SQL = "Select count(*) as NumeroRecord"
                SQL = SQL & " from ContrattiTipiPriorità"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                SQL = SQL & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                SQL = SQL & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                SQL = SQL & "   and SIDPriorità <> '" & SIDContratto.ToString & "'"

                '***** Contratti
                cmd = New SqlCommand(SQL, cn)
                Try
                    rs = cmd.ExecuteReader()
                Catch ex As Exception
                    OccorsoErroreDB = True
                    MessaggioErrore = ex.Message
                End Try

                If OccorsoErroreDB = False Then

                    With rs

                        If .HasRows = True Then

                            .Read()

                            ' count(*) comes back as an int, hence GetInt32 into the Long.
                            NumeroPrioritàInt = .GetInt32(0)

                            Me.ProgressBarCaricamentoDati_internal.Maximum = NumeroPrioritàInt

                        Else

                            ' With no row there is nothing to count, so the bar runs from 0 to 0.
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        ' The reader must be closed before the next command runs on the same
                        ' connection.
                        .Close()

                    End With

                Else

                    ' A failed count query adds a red access-denied child and, because
                    ' OccorsoErroreDB stays True, the listing query is never run.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vietato)
                    Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)

                End If

            Else

                ' No bar to feed, so the flags are set to let the listing query run.
                GestisciBarraCaricamentoDati = False
                OccorsoErroreDB = False

            End If

            If OccorsoErroreDB = False Then

                If GestisciBarraCaricamentoDati = True Then

                    ' The same counter is reset here and then reused to advance the bar once per
                    ' row read.
                    indice = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = indice

                End If

                SQL = "Select SIDPriorità, DescrizionePriorità"
                SQL = SQL & " from ContrattiTipiPriorità"
                SQL = SQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                SQL = SQL & "   and SIDFornitore = '" & SIDFornitore.ToString & "'"
                SQL = SQL & "   and SIDContratto = '" & SIDContratto.ToString & "'"
                SQL = SQL & "   and SIDPriorità <> '" & SIDContratto.ToString & "'"
                ' Rows arrive sorted by description, so new children are appended in that order,
                ' while renamed children keep their current position.
                SQL = SQL & " order by DescrizionePriorità"

                '***** Contratti
                cmd = New SqlCommand(SQL, cn)
                Try
                    rs = cmd.ExecuteReader()
                Catch ex As Exception
                    OccorsoErroreDB = True
                    MessaggioErrore = ex.Message
                End Try

                If OccorsoErroreDB = False Then

                    With rs

                        If .HasRows = True Then

                            Do While .Read()

                                If GestisciBarraCaricamentoDati = True Then

                                    indice = indice + 1
                                    ' Caps the bar at its Maximum: if the count gave 3 but a
                                    ' fourth row is read, Value stays at 3 instead of going out of
                                    ' range.
                                    If indice <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = indice
                                    End If

                                End If

                                SIDPriorità = .GetGuid(0)
                                ' Trimmed so padded column values do not show trailing blanks in
                                ' the node text.
                                DescrizionePriorità = Trim(.GetString(1))

                                '***** Cerca se il Nodo già esiste
                                NodoCorrente = NodoPadre.FirstNode
                                OK = False

                                ' With no children there is nothing to match, so the row becomes
                                ' the first child directly.
                                If NodoPadre.FirstNode Is Nothing Then

                                    Nodo = NodoPadre.Nodes.Add(DescrizionePriorità)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Priorità)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDB
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneInt
                                    Nodo.Tag.VersioneDataBase = VersioneDB
                                    Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    Nodo.Tag.SIDFornitore = SIDFornitore
                                    Nodo.Tag.SIDContratto = SIDContratto
                                    Nodo.Tag.SIDPriorità = SIDPriorità
                                    Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA)
                                    Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA)

                                Else

                                    ' Runs once per child, since indices go from 0 to Count-1, and
                                    ' walks the children through NextNode rather than by index.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        '***** Cerco se Esiste il Nodo e gli Aggiorno il testo
                                        If NodoCorrente.Tag.SIDPriorità.ToString = SIDPriorità.ToString Then

                                            '***** Esiste
                                            OK = True
                                            Nodo = NodoCorrente
                                            Nodo.Text = DescrizionePriorità

                                        End If

                                        NodoCorrente = NodoCorrente.NextNode

                                    Next

                                    ' No child carried this GUID, so a new priority child is
                                    ' appended with the parent's context.
                                    If OK = False Then

                                        Nodo = NodoPadre.Nodes.Add(DescrizionePriorità)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Priorità)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDB
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneInt
                                        Nodo.Tag.VersioneDataBase = VersioneDB
                                        Nodo.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        Nodo.Tag.SIDFornitore = SIDFornitore
                                        Nodo.Tag.SIDContratto = SIDContratto
                                        Nodo.Tag.SIDPriorità = SIDPriorità
                                        Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA)
                                        Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA)

                                    End If

                                End If

                            Loop

                        End If

                        ' Closed here so the Finally block can close the connection with no reader
                        ' still open.
                        .Close()

                    End With

                Else

                    ' A failed listing query adds the same red access-denied child that the count
                    ' failure would.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vietato)
                    Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)
                    Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_PRIORITA_VIETATA)

                End If

            End If

        Else

            ' On a connection failure only the message is shown; apart from the access-denied
            ' removal above, the children stay as they were.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        Finally
        ' cn is still Nothing if an exception is thrown before the connection object is created,
        ' for example by a missing Tag member.
        If Not cn Is Nothing Then
            cn.Close()
        End If

        ' The bar is hidden only if this method made it visible.
        If GestisciBarraCaricamentoDati = True Then
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Resumes tree repainting after all removals and additions.
        Me.Albero.EndUpdate()

        ' Undoes the hourglass raised at the start.
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' Loads the default coverage type under the parent: the row whose SIDCopertura equals
    ''' FunzioniRentador.GUID_SISTEMA. This method raises no cursor events, does not suspend redraw
    ''' and removes no earlier nodes.
    ''' </summary>
    Private Sub CaricaContrattiTipiCopertura250PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        ' Mirrors the priority loader but filters on one fixed coverage GUID and shows at most one
        ' node.
        Dim Nodo As New TreeNode
        Dim indice As Integer
        Dim maxIndice As Integer
        Dim OK As Boolean
        Dim NodoCorrente As System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDB As String
        Dim ConfigurazioneInt As ConfigurazioneLanleRix
        Dim VersioneDB As System.Version
        Dim cn As SqlConnection
        Dim cmd As SqlCommand
        Dim rs As SqlDataReader
        Dim OccorsoErroreConnessione As Boolean
        Dim MessaggioErrore As String
        Dim OccorsoErroreDB As Boolean
        Dim SQL As String
        Dim SIDCopertura As Guid
        Dim DescrizioneCopertura As String
        Dim SP As New SP(Me.ConnectionTimeOut_internal)

        ' Only the connection context is copied; the organisation and contract GUIDs are read from
        ' NodoPadre.Tag each time they are needed.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDB = NodoPadre.Tag.NomeDataBase
        ConfigurazioneInt = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase

        '***** Connessione al Server
        cn = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDB))

        Try
            cn.Open()
        Catch ex As Exception
            OccorsoErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try

        ' The Try starts only after a successful Open, so the Finally block closes a connection
        ' that is actually open.
        If OccorsoErroreConnessione = False Then
            Try

            ' Filtering SIDCopertura on FunzioniRentador.GUID_SISTEMA limits the result to the
            ' system-defined coverage of this organisation and contract.
            SQL = "Select SIDCopertura, DescrizioneCopertura"
            SQL = SQL & " from ContrattiTipiCopertura"
            SQL = SQL & " where SIDOrganizzazione = '" & NodoPadre.Tag.SIDOrganizzazione.ToString & "'"
            SQL = SQL & "   and SIDContratto = '" & NodoPadre.Tag.SIDContratto.ToString & "'"
            SQL = SQL & "   and SIDCopertura = '" & FunzioniRentador.GUID_SISTEMA.ToString & "'"

            '***** Contratti
            cmd = New SqlCommand(SQL, cn)
            Try
                rs = cmd.ExecuteReader()
            Catch ex As Exception
                OccorsoErroreDB = True
                MessaggioErrore = ex.Message
            End Try

            If OccorsoErroreDB = False Then

                With rs

                    If .HasRows = True Then

                        ' Only the first row is read; any further rows are ignored.
                        .Read()

                        SIDCopertura = .GetGuid(0)
                        ' The node text is the trimmed description followed by the Predefinita
                        ' resource in parentheses, so it does not equal the stored description.
                        DescrizioneCopertura = Trim(.GetString(1)) & " (" & My.Resources.Predefinita & ")"

                        '***** Cerca se il Nodo già esiste
                        NodoCorrente = NodoPadre.FirstNode
                        OK = False

                        ' Without existing children the coverage node is added straight away.
                        If NodoPadre.FirstNode Is Nothing Then

                            Nodo = NodoPadre.Nodes.Add(DescrizioneCopertura)
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Copertura)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDB
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneInt
                            Nodo.Tag.VersioneDataBase = VersioneDB
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDContratto = NodoPadre.Tag.SIDContratto
                            Nodo.Tag.SIDCopertura = SIDCopertura
                            Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA)
                            Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA)

                        Else

                            ' indice serves here only as a loop counter; children are visited
                            ' through NextNode, and every child whose SIDCopertura matches is
                            ' renamed.
                            For indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                '***** Cerco se Esiste il Nodo e gli Aggiorno il testo
                                If NodoCorrente.Tag.SIDCopertura.ToString = SIDCopertura.ToString Then

                                    '***** Esiste
                                    OK = True
                                    ' A match is renamed in place, with the Predefinita suffix
                                    ' added again from the fresh description.
                                    Nodo = NodoCorrente
                                    Nodo.Text = DescrizioneCopertura

                                End If

                                NodoCorrente = NodoCorrente.NextNode

                            Next

                            ' No existing child matched, so the coverage node is appended with the
                            ' parent's organisation and contract.
                            If OK = False Then

                                Nodo = NodoPadre.Nodes.Add(DescrizioneCopertura)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Copertura)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDB
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneInt
                                Nodo.Tag.VersioneDataBase = VersioneDB
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDContratto = NodoPadre.Tag.SIDContratto
                                Nodo.Tag.SIDCopertura = SIDCopertura
                                Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA)
                                Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA)

                            End If

                        End If

                    End If

                    .Close()

                End With

            Else

                ' A failed query adds a red access-denied child using the coverage-specific
                ' forbidden icon.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Drawing.Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vietato)
                Nodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)
                Nodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_COPERTURA_VIETATA)

            End If

            Finally
            ' Runs even if building nodes throws, so the opened connection is always closed.
            cn.Close()
            End Try

        Else

            ' Same message as the priority loader, built from the exception text caught at Open.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

#End Region

End Class
