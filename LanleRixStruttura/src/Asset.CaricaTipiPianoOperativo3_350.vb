' Fills a tree node with one child per third-level operating plan type read from the
' TipiPianoOperativo3 table, filtered by the organization and the first- and second-level type
' keys held in the parent node's Tag. Connection settings and keys flow from the parent's Tag into
' each new child's Tag, and from there into a Versioni and a Bozze subfolder, whose first entries
' are loaded by separate helpers. When a progress bar is attached, a count query sizes it before
' the main query runs. Children already present are matched by GUID and only relabelled, and
' access-denied placeholders from an earlier load are cleared first.
Imports System.Data.SqlClient

Imports LanleRix.Forms.Funzioni
Imports LanleRix.StoredProcedures.FunzioniRentadorLanleRix
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports LanleRix.DBM
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.Struttura.FunzioniRentador


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' NodoPadre must carry a late-bound Tag exposing NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase, SIDOrganizzazione and the first two plan type
    ''' keys. Each node created here gets a Tag with the same members plus SIDTipoPianoOperativo3.
    ''' </summary>
    Private Sub CaricaTipiPianoOperativo3_350(ByRef NodoPadre As TreeNode)

        ' Reused for several roles: the child under inspection during cleanup, an access-denied
        ' placeholder, a matched existing child, or the newly added plan type node.
        Dim NodoZ As New TreeNode
        Dim NodoZzV As New TreeNode
        Dim NodoZzB As New TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version


        Dim I As Long
        Dim J As Long
        Dim ItemTrovato As Boolean
        Dim NodoT As TreeNode

        Dim CNDB As SqlConnection

        Dim CMDDB As SqlCommand
        Dim RDR As SqlDataReader = Nothing


        ' Despite its name, this flag records any failure, whether opening the connection or
        ' running either query, and stops the steps that follow.
        Dim ErroreInAperturaConnessione As Boolean = False
        Dim MessaggioErrore As String = ""


        Dim SQLQuery As String

        Dim SIDOrganizzazione As System.Guid
        Dim SIDTipoPianoOperativo1 As Guid
        Dim SIDTipoPianoOperativo2 As Guid
        Dim SIDTipoPianoOperativo3 As Guid
        Dim DescrizioneTipoPianoOperativo3 As String
        ' Row count from the first query, used only as the progress bar maximum.
        Dim NumeroRecord As Long
        ' True only when a progress bar is attached; it gates every progress bar update and the
        ' final hiding.
        Dim StatoProgressBar As Boolean

        ' Used here only to build the connection string.
        Dim SP As New StoredProcedures.SP(Me.ConnectionTimeOut_internal)


        REM Il passaggio sul nodo è venuto considerato come OPEN del nodo. In questo
        REM modo non è possibile aprire un nodo senza espanderlo con i suoi eventuali
        REM nodi interni.
        NodoPadre.Tag.NodoAperto = True


        ' Paired with MostraCursoreDefault and EndUpdate in the Finally block, so the cursor and
        ' tree drawing are restored even when an exception escapes the Try block.
        RaiseEvent MostraCursoreClessidra()
        Call Albero.BeginUpdate()

        REM *********************************************************
        REM Imposto dati di connessione
        REM *********************************************************
        NomeServer = NodoPadre.Tag.NomeServer
        ' Copied once into locals and later written into the Tag of every node created below.
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoPianoOperativo1 = NodoPadre.Tag.SIDTipoPianoOperativo1
        SIDTipoPianoOperativo2 = NodoPadre.Tag.SIDTipoPianoOperativo2

        REM *********************************************************
        REM Pulitura pregressi
        REM *********************************************************
        If NodoPadre.FirstNode IsNot Nothing Then
            ' Removes AccessoNegato placeholders left by an earlier failed load so a retry does
            ' not stack them; ordinary children stay and are later matched by GUID.
            NodoT = NodoPadre.FirstNode
            ' The index range is fixed before any removal, so the loop runs once per original
            ' child even while nodes are taken out.
            J = NodoPadre.LastNode.Index
            For I = NodoPadre.FirstNode.Index To J
                NodoZ = NodoT
                ' The next sibling is fetched before the current node may be removed, because a
                ' removed node no longer links to its former siblings. Example: children 0 to 2
                ' with node 1 a placeholder: at I = 1, NodoT already points at node 2 when node 1
                ' is removed, and at I = 2 that node is checked without advancing further.
                If I <> J Then
                    NodoT = NodoT.NextNode
                End If
                If NodoZ.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                    NodoZ.Remove()
                End If
            Next
        End If

        REM *********************************************************
        REM Apertura connessione
        REM *********************************************************
        CNDB = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' The outer Try exists for its Finally; failures in Open and ExecuteReader are caught by
        ' the inner handlers and turned into the flag and message.
        Try
        Try
            ' On failure nothing is loaded and the message is shown in the box near the end.
            Call CNDB.Open()
        Catch e As Exception
            ErroreInAperturaConnessione = True
            MessaggioErrore = e.Message
        End Try

        If Not ErroreInAperturaConnessione Then

            ' Without a progress bar the count query is skipped and loading goes straight to the
            ' main query.
            If Me.ProgressBarCaricamentoDati_internal IsNot Nothing Then

                REM *********************************************************
                REM Lettura numero record
                REM *********************************************************
                StatoProgressBar = True
                Me.ProgressBarCaricamentoDati_internal.Visible = True

                ' Same filter as the main query but without ORDER BY, so the count matches the
                ' rows about to be read unless the table changes in between.
                SQLQuery = "Select count(*) as NumeroRecord"
                SQLQuery = SQLQuery & " from TipiPianoOperativo3"
                SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                SQLQuery = SQLQuery & "   and SIDTipoPianoOperativo1 = '" & SIDTipoPianoOperativo1.ToString & "'"
                SQLQuery = SQLQuery & "   and SIDTipoPianoOperativo2 = '" & SIDTipoPianoOperativo2.ToString & "'"

                CMDDB = New SqlCommand(SQLQuery, CNDB)

                Try
                    RDR = CMDDB.ExecuteReader()
                Catch e As Exception
                    ErroreInAperturaConnessione = True
                    MessaggioErrore = e.Message
                End Try

                If Not ErroreInAperturaConnessione Then

                    With RDR
                        If .HasRows Then
                            Call .Read()
                            ' COUNT(*) returns an int, so GetInt32 reads it directly; a count of
                            ' zero leaves Maximum at zero and the loop below never moves the bar.
                            NumeroRecord = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        Call .Close()
                    End With

                Else
                    ' A failed count query adds a red access-denied child instead of the plan
                    ' types, and the flag keeps the main query from running.
                    NodoZ = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoZ.ForeColor = Color.Red
                    NodoZ.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoZ.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO)
                    NodoZ.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO)
                End If

            Else
                StatoProgressBar = False
                ' Already False at this point; the main query then runs without progress updates.
                ErroreInAperturaConnessione = False
            End If

            If Not ErroreInAperturaConnessione Then

                If StatoProgressBar Then
                    ' The counter starts at zero and the bar is reset before any row is read.
                    I = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = I
                End If

                REM *********************************************************
                REM Tabella TipiPianoOperativo3
                REM *********************************************************
                SQLQuery = "Select SIDTipoPianoOperativo3, DescrizioneTipoPianoOperativo3"
                SQLQuery = SQLQuery & " from TipiPianoOperativo3"
                SQLQuery = SQLQuery & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                SQLQuery = SQLQuery & "   and SIDTipoPianoOperativo1 = '" & SIDTipoPianoOperativo1.ToString & "'"
                SQLQuery = SQLQuery & "   and SIDTipoPianoOperativo2 = '" & SIDTipoPianoOperativo2.ToString & "'"
                SQLQuery = SQLQuery & " order by DescrizioneTipoPianoOperativo3"

                CMDDB = New SqlCommand(SQLQuery, CNDB)
                Try
                    RDR = CMDDB.ExecuteReader()
                Catch e As Exception
                    ErroreInAperturaConnessione = True
                    MessaggioErrore = e.Message
                End Try

                If Not ErroreInAperturaConnessione Then


                    With RDR

                        If .HasRows Then

                            Do While .Read()

                                If StatoProgressBar Then
                                    I = I + 1
                                    ' Caps the value at the maximum in case more rows come back
                                    ' than were counted: with a count of 5 and 6 rows read, the
                                    ' sixth row leaves the bar at 5 rather than setting a Value
                                    ' above Maximum, which the ProgressBar rejects with an
                                    ' exception.
                                    If I <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = I
                                    End If
                                End If

                                ' Columns are read by position from the SELECT above: column 0
                                ' must be a uniqueidentifier, and GetString throws on a NULL
                                ' description.
                                SIDTipoPianoOperativo3 = .GetGuid(0)
                                DescrizioneTipoPianoOperativo3 = Trim(.GetString(1))

                                REM ****************************************************************
                                REM Personalizzazioni
                                REM ****************************************************************
                                If SIDTipoPianoOperativo3 = GUID_SISTEMA Then
                                    ' The system row gets a localized default name instead of its
                                    ' stored description.
                                    DescrizioneTipoPianoOperativo3 = My.Resources.Piano_Operativo_predefinito
                                End If

                                REM ****************************************************************
                                REM aggiunto controllo di duplicare del NodoZ medesimo guid
                                REM prima di inserirlo nell'albero
                                REM ****************************************************************
                                NodoT = NodoPadre.FirstNode
                                ' Looks for an existing child with the same GUID so that reloading
                                ' keeps that child and its subtree instead of adding a duplicate.
                                ItemTrovato = False

                                ' With no children, FirstNode.Index cannot be read, so the scan is
                                ' jumped over.
                                If NodoPadre.FirstNode Is Nothing Then
                                    GoTo Inseriscichiave
                                End If

                                ' Scans every child even after a match; each child's Tag must
                                ' expose a SIDTipoPianoOperativo3 that converts to Guid.
                                For J = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                    ' Example: an existing child tagged with GUID X and text "A",
                                    ' and a row with X and "B": the child's text becomes "B", and
                                    ' no new node, Versioni or Bozze folder is added.
                                    If CType(NodoT.Tag.SIDTipoPianoOperativo3, Guid) = SIDTipoPianoOperativo3 Then
                                        ItemTrovato = True
                                        NodoZ = NodoT
                                        REM Aggiorno il Text
                                        NodoZ.Text = DescrizioneTipoPianoOperativo3
                                    End If
                                    NodoT = NodoT.NextNode
                                Next

                                If ItemTrovato Then Continue Do

Inseriscichiave:

                                NodoZ = NodoPadre.Nodes.Add(DescrizioneTipoPianoOperativo3)
                                ' The Tag receives the parent's connection context and key chain
                                ' plus this row's GUID, which together identify this plan type for
                                ' the subfolders built below.
                                NodoZ.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativo3_350)
                                NodoZ.Tag.NomeServer = NomeServer
                                NodoZ.Tag.NomeDataBase = NomeDataBase
                                NodoZ.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoZ.Tag.VersioneDataBase = VersioneDataBase

                                NodoZ.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoZ.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                                NodoZ.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                                NodoZ.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3


                                NodoZ.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3)
                                NodoZ.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3)

                                REM ****************************************************************
                                REM VERSIONI in SVILUPPO
                                REM ****************************************************************

                                NodoZzV = NodoZ.Nodes.Add(My.Resources.Versioni)
                                ' Versioni and Bozze folders get the same context and the same
                                ' four keys as their plan type node, differing only in node type
                                ' and label.
                                NodoZzV.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativoVersioni350)
                                NodoZzV.Tag.NomeServer = NomeServer
                                NodoZzV.Tag.NomeDataBase = NomeDataBase
                                NodoZzV.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoZzV.Tag.VersioneDataBase = VersioneDataBase

                                NodoZzV.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoZzV.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                                NodoZzV.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                                NodoZzV.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3

                                NodoZzV.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                ' Separate images for the unselected and selected state make the
                                ' folder look open while it is selected.
                                NodoZzV.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                REM Carico la prima chiave delle Versioni
                                Call CaricaTipiPianoOperativoVersioni350PrimoValore(NodoZzV)

                                REM ****************************************************************
                                REM BOZZE
                                REM ****************************************************************

                                NodoZzB = NodoZ.Nodes.Add(My.Resources.Bozze)
                                ' Same pattern as the Versioni folder; the helper called next
                                ' receives this folder with its full Tag.
                                NodoZzB.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoPianoOperativoBozze350)
                                NodoZzB.Tag.NomeServer = NomeServer
                                NodoZzB.Tag.NomeDataBase = NomeDataBase
                                NodoZzB.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoZzB.Tag.VersioneDataBase = VersioneDataBase

                                NodoZzB.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoZzB.Tag.SIDTipoPianoOperativo1 = SIDTipoPianoOperativo1
                                NodoZzB.Tag.SIDTipoPianoOperativo2 = SIDTipoPianoOperativo2
                                NodoZzB.Tag.SIDTipoPianoOperativo3 = SIDTipoPianoOperativo3

                                NodoZzB.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoZzB.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                REM Carico la prima chiave delle Bozze
                                Call CaricaTipiPianoOperativoBozze350PrimoValore(NodoZzB)

                            Loop


                        End If

                        ' Closed here on success; the Finally closes it again, which a
                        ' SqlDataReader tolerates.
                        Call .Close()
                    End With

                    REM ******************************************************************************
                    REM Icone - Visualizzo icona piani operativi vietati
                    REM ******************************************************************************
                Else
                    ' Reached when the main query fails; the red access-denied placeholder added
                    ' here is removed by the cleanup at the start of the next load.
                    NodoZ = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoZ.ForeColor = Color.Red
                    NodoZ.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoZ.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO)
                    NodoZ.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_TIPO_PIANO_OPERATIVO3_VIETATO)
                End If

            End If

        Else
            ' Only a failure to open the connection ends up here; query failures show a tree node
            ' instead of a message box.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' Runs on every exit from the Try, closing the last reader opened and the connection,
            ' even after a failed open.
            If Not RDR Is Nothing Then RDR.Close()
            CNDB.Close()


        ' Hides the bar only when this method showed it.
        If StatoProgressBar Then
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Matches BeginUpdate at the start, so the tree repaints once with all added and
        ' relabelled nodes.
        Call Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

End Class
