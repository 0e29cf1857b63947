' Fills nodes of a structure tree from SQL Server rows. CaricaHardwarePrimoValore reads only the
' first hardware row of a workstation, then adds it as a child or refreshes the child that already
' has it. CaricaAree first removes ALTRO placeholder children from an organization node. It then
' loads every area, optionally sizing a progress bar with a count query, and merges the rows with
' existing children by SIDArea. For each area it either fully loads sites (the area matching
' NodoEspandi) or adds only a first site. Both methods open their own connection, show a message
' box if opening fails, and add a red ALTRO access-denied child when a query fails.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures

Imports LanleRix.Registry.ModuloRegistry
Imports LanleRix.Registry.LanleRixRegistryKey

Imports LanleRix.ModuliComuni

Imports LanleRix.Forms.GestioneUtenti

Imports LanleRix.Stampa.Stampa

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl



    ''' <summary>
    ''' Adds one hardware child under a workstation node, built from only the first row by
    ''' DescrizioneHardware and NomeNetBiOS. One child is enough for the node to show an expand
    ''' marker before the full list is loaded. The parent Tag must carry ConfigurazioneLanleRix,
    ''' SIDOrganizzazione and SIDPostazione.
    ''' </summary>
    Private Sub CaricaHardwarePrimoValore(ByRef NodoPadre As TreeNode)
        ' Tag is typed Object, so every Tag member access in this method is resolved at run time.
        ' A parent whose Tag lacks these members throws here, before any connection is opened.
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        Dim Indice As Integer

        Dim VerificaPresenzaNodo As Boolean
        Dim NodoCorrente As TreeNode
        Dim NodoHardware As TreeNode = New TreeNode

        ' The connection string is built from the server and database names held by the control;
        ' CaricaAree builds it the same way.
        Dim ConnessioneAlDB As New System.Data.SqlClient.SqlConnection((LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal)))

        Dim DatiAccessori As SqlClient.SqlCommand

        Dim DataReader As SqlClient.SqlDataReader

        Dim Errore As Boolean
        Dim MessaggeriDiErrore As String

        Dim StringaQuery As String

        Dim SIDOrganizzazione As Guid
        Dim SIDPostazione As Guid
        Dim SIDHardware As Guid
        Dim SIDTipoHardware As Guid

        Dim NomeHardware As String


        ' A failed Open is only recorded. The message box in the outer Else reports it, and no
        ' node is added in that case.
        Try
            ConnessioneAlDB.Open()
        Catch ex As Exception
            Errore = True
            MessaggeriDiErrore = ex.Message
        End Try

        If Errore = False Then
            ' There is no Catch here, so an exception while reading or building nodes still
            ' reaches the caller, but only after the Finally has closed the connection.
            Try

            ' All matching rows are requested but only the first is read, so this ordering decides
            ' which hardware becomes the single child.
            StringaQuery = "Select SIDOrganizzazione, SIDPostazione, SIDHardware, SIDTipoHardware"
            StringaQuery = StringaQuery & " from Hardware"
            StringaQuery = StringaQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaQuery = StringaQuery & "   and SIDPostazione = @SIDPostazione"
            StringaQuery = StringaQuery & " order by DescrizioneHardware, NomeNetBiOS"

            DatiAccessori = New SqlClient.SqlCommand(StringaQuery, ConnessioneAlDB)
            ' The GUIDs are sent as strings and SQL Server converts them to uniqueidentifier when
            ' comparing them with the columns.
            DatiAccessori.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            DatiAccessori.Parameters.AddWithValue("@SIDPostazione", NodoPadre.Tag.SIDPostazione.ToString)

            ' A failed execution does not raise. It leads to the access-denied child in the Else
            ' below, so any query error is shown as denied access.
            Try
                DataReader = DatiAccessori.ExecuteReader
            Catch ex2 As Exception
                Errore = True

                MessaggeriDiErrore = ex2.Message
            End Try

            If Errore = False Then

                With DataReader
                    ' When the workstation has no hardware, nothing is added and the node gets no
                    ' expand marker.
                    If .HasRows = True Then

                        .Read()

                        SIDOrganizzazione = .GetGuid(0)
                        SIDPostazione = .GetGuid(1)
                        SIDHardware = .GetGuid(2)
                        SIDTipoHardware = .GetGuid(3)

                        ' The Genera call fills StringaHardwareCorrente, which is read on the next
                        ' line, so these two calls must stay in this order.
                        Me.Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, SIDOrganizzazione, SIDHardware)
                        NomeHardware = Me.Icone_internal.StringaHardwareCorrente

                        ' NodoCorrente walks the siblings in step with Indice; Indice only counts
                        ' from the first index to the last.
                        NodoCorrente = NodoPadre.FirstNode

                        VerificaPresenzaNodo = False

                        If NodoPadre.FirstNode Is Nothing Then
                            NodoHardware = NodoPadre.Nodes.Add(NomeHardware)
                            ' The whole location chain is copied from the parent Tag, so loaders
                            ' working from this hardware node have every SID without querying
                            ' upward.
                            NodoHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.HARDWARE)
                            NodoHardware.Tag.NomeServer = Me.NomeServer_internal
                            NodoHardware.Tag.NomeDataBase = Me.NomeDataBase_internal
                            NodoHardware.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoHardware.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoHardware.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            NodoHardware.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            NodoHardware.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                            NodoHardware.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                            NodoHardware.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                            NodoHardware.Tag.SIDPostazione = NodoPadre.Tag.SIDPostazione
                            NodoHardware.Tag.SIDHardware = SIDHardware
                            ' The icon code depends on the hardware type. It is stored in
                            ' TipoIcona and used for both the normal and the selected image.
                            NodoHardware.Tag.TipoIcona = Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware)
                            NodoHardware.ImageIndex = NodoHardware.Tag.TipoIcona
                            NodoHardware.SelectedImageIndex = NodoHardware.Tag.TipoIcona
                        Else
                            ' Children are matched by comparing SIDHardware as strings. A match
                            ' gets its text and icon refreshed instead of a duplicate being added.
                            ' The loop does not stop at a match, and every child Tag must expose
                            ' SIDHardware or late binding throws.
                            For Indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoCorrente.Tag.SIDHardware.ToString = SIDHardware.ToString Then
                                    VerificaPresenzaNodo = True
                                    NodoHardware = NodoCorrente
                                    NodoHardware.Text = NomeHardware
                                    NodoHardware.Tag.TipoIcona = Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware)
                                    NodoHardware.ImageIndex = NodoHardware.Tag.TipoIcona
                                    NodoHardware.SelectedImageIndex = NodoHardware.Tag.TipoIcona
                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next

                            ' Only when no sibling matched is a new node appended, built exactly
                            ' as in the empty-parent branch.
                            If VerificaPresenzaNodo = False Then
                                NodoHardware = NodoPadre.Nodes.Add(NomeHardware)
                                NodoHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.HARDWARE)
                                NodoHardware.Tag.NomeServer = Me.NomeServer_internal
                                NodoHardware.Tag.NomeDataBase = Me.NomeDataBase_internal
                                NodoHardware.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoHardware.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoHardware.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                NodoHardware.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                NodoHardware.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                NodoHardware.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                NodoHardware.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                NodoHardware.Tag.SIDPostazione = NodoPadre.Tag.SIDPostazione
                                NodoHardware.Tag.SIDHardware = SIDHardware
                                NodoHardware.Tag.TipoIcona = Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware)
                                NodoHardware.ImageIndex = NodoHardware.Tag.TipoIcona
                                NodoHardware.SelectedImageIndex = NodoHardware.Tag.TipoIcona
                            End If
                        End If

                    End If

                End With
            Else

                ' This child is tagged ALTRO, the kind that CaricaAree strips from a parent before
                ' reloading it. IndexOfKey gives -1 when the key is not in the image list.
                NodoHardware = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoHardware.ForeColor = Color.Red
                NodoHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ALTRO)
                NodoHardware.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                NodoHardware.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If

            Finally
            ' Runs whether the reader succeeded, failed or threw, so the connection opened above
            ' is always closed.
            ConnessioneAlDB.Close()
            End Try
        Else
            ' Only a failed Open reaches this message; query failures show the access-denied child
            ' instead.
            MsgBox(My.Resources.Errore_di_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggeriDiErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Loads every area of the parent's organization except the one with
    ''' ModuloFunzioni.GUID_SISTEMA, ordered by description. NodoEspandi, when set, names the area
    ''' to select, load fully and expand; the parent Tag must carry ConfigurazioneLanleRix and
    ''' SIDOrganizzazione.
    ''' </summary>
    Private Sub CaricaAree(ByRef NodoPadre As TreeNode, ByRef NodoEspandi As TreeNode)
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix

        Dim Indice As Long
        Dim UltimoIndice As Long
        Dim TotaleRecord As Long

        Dim VerificaPresenzaNodo As Boolean
        Dim NodoCorrente As TreeNode

        Dim NodoArea As TreeNode = New TreeNode

        Dim ConnessioneAlDB As System.Data.SqlClient.SqlConnection
        Dim ComandoAreaDB As SqlClient.SqlCommand

        Dim DataReader As SqlClient.SqlDataReader

        Dim Errore As Boolean
        Dim MessaggeriDiErrore As String

        Dim StringaQuery As String

        Dim SIDArea As Guid
        Dim DescrizioneArea As String

        Dim UsaProgressBar As Boolean


        ' Repainting is suspended until EndUpdate in the Finally at the end, which every path reaches.
        NodoPadre.Tag.NodoAperto = True
        Me.Albero.BeginUpdate()
        Try

        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        ' Placeholders are cleared first so an earlier access-denied child does not stay beside
        ' real areas. UltimoIndice is fixed before any removal, and NodoCorrente moves on before
        ' NodoArea is removed, because a removed node no longer has a NextNode. Example: children
        ' A, B(ALTRO), C give Indice 0 to 2; at Indice 1 NodoCorrente moves to C, then B is
        ' removed, so C is still checked at Indice 2.
        If Not (NodoPadre.FirstNode Is Nothing) Then

            NodoCorrente = NodoPadre.FirstNode

            UltimoIndice = NodoPadre.LastNode.Index

            For Indice = NodoPadre.FirstNode.Index To UltimoIndice
                NodoArea = NodoCorrente
                If Indice <> UltimoIndice Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                If NodoArea.Tag.TipoNodo = TipoNodoAlberoStruttura.ALTRO Then
                    NodoArea.Remove()
                End If
            Next

        End If


        ' Assigned only after the cleanup, so an exception during cleanup reaches the Finally with
        ' the connection still Nothing.
        ConnessioneAlDB = New System.Data.SqlClient.SqlConnection((LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal)))

        Try
            ConnessioneAlDB.Open()
        Catch ex As Exception
            Errore = True
            MessaggeriDiErrore = ex.Message
        End Try

        If Errore = False Then
            ' The progress bar is optional. Without it the count query is skipped and areas load
            ' straight away.
            If Me.ProgressBarCaricamentoDati IsNot Nothing Then

                UsaProgressBar = True

                Me.ProgressBarCaricamentoDati.Visible = True

                ' This query uses the same filters as the list query, so Maximum equals the number
                ' of rows read later.
                StringaQuery = "Select count(*) as NumeroRecord"
                StringaQuery = StringaQuery & " from Aree"
                StringaQuery = StringaQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaQuery = StringaQuery & "   and SIDArea <> @SIDSistema"

                ComandoAreaDB = New SqlClient.SqlCommand(StringaQuery, ConnessioneAlDB)
                ComandoAreaDB.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                ComandoAreaDB.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA.ToString)

                Try
                    DataReader = ComandoAreaDB.ExecuteReader
                Catch ex2 As Exception
                    Errore = True
                    MessaggeriDiErrore = ex2.Message
                End Try

                If Errore = False Then

                    With DataReader
                        If .HasRows = True Then

                            .Read()

                            ' count(*) returns int, hence GetInt32.
                            TotaleRecord = .GetInt32(0)

                            Me.ProgressBarCaricamentoDati.Maximum = TotaleRecord
                        Else
                            Me.ProgressBarCaricamentoDati.Maximum = 0
                        End If

                        ' The reader must be closed before the list query, because a SqlConnection
                        ' allows one open reader at a time by default.
                        .Close()

                    End With
                Else
                    ' Errore stays True here, so the list query below is skipped and only this
                    ' denied node is shown.
                    NodoArea = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoArea.ForeColor = Color.Red
                    NodoArea.Tag = New TipoNodo(TipoNodoAlberoStruttura.ALTRO)
                    NodoArea.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_AREA_VIETATA)
                    NodoArea.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_AREA_VIETATA)
                End If
            Else
                UsaProgressBar = False
                Errore = False
            End If

            If Errore = False Then

                If UsaProgressBar = True Then
                    Indice = 0
                    Me.ProgressBarCaricamentoDati.Value = Indice
                End If

                StringaQuery = "Select SIDArea, DescrizioneArea"
                StringaQuery = StringaQuery & " from Aree"
                StringaQuery = StringaQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaQuery = StringaQuery & "   and SIDArea <> @SIDSistema"
                StringaQuery = StringaQuery & " order by DescrizioneArea"

                ComandoAreaDB = New SqlClient.SqlCommand(StringaQuery, ConnessioneAlDB)
                ComandoAreaDB.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                ComandoAreaDB.Parameters.AddWithValue("@SIDSistema", ModuloFunzioni.GUID_SISTEMA.ToString)

                Try
                    DataReader = ComandoAreaDB.ExecuteReader
                Catch ex2 As Exception
                    Errore = True
                    MessaggeriDiErrore = ex2.Message
                End Try

                If Errore = False Then

                    With DataReader
                        If .HasRows = True Then
                            Do While .Read()

                                If UsaProgressBar = True Then
                                    Indice = Indice + 1

                                    ' This guard keeps Value within Maximum if areas were added
                                    ' between the two queries; setting Value above Maximum would
                                    ' throw.
                                    If Indice <= Me.ProgressBarCaricamentoDati.Maximum Then
                                        Me.ProgressBarCaricamentoDati.Value = Indice
                                    End If
                                End If

                                SIDArea = .GetGuid(0)
                                ' The trimmed description is the node text, both for new nodes and
                                ' when renaming a matched one.
                                DescrizioneArea = .GetString(1).Trim

                                NodoCorrente = NodoPadre.FirstNode

                                VerificaPresenzaNodo = False

                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoArea = NodoPadre.Nodes.Add(DescrizioneArea)
                                    NodoArea.Tag = New TipoNodo(TipoNodoAlberoStruttura.AREA)
                                    NodoArea.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoArea.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoArea.Tag.SIDArea = SIDArea
                                    NodoArea.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_AREA)
                                    NodoArea.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_AREA)
                                Else
                                    ' Matching is by Guid equality on SIDArea. A matched node is
                                    ' renamed but its Tag is not rebuilt. The loop does not stop
                                    ' at a match, and every child Tag must expose SIDArea.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoCorrente.Tag.SIDArea = SIDArea Then
                                            VerificaPresenzaNodo = True
                                            NodoArea = NodoCorrente
                                            NodoArea.Text = DescrizioneArea
                                        End If
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next

                                    If VerificaPresenzaNodo = False Then
                                        NodoArea = NodoPadre.Nodes.Add(DescrizioneArea)
                                        NodoArea.Tag = New TipoNodo(TipoNodoAlberoStruttura.AREA)
                                        NodoArea.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoArea.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoArea.Tag.SIDArea = SIDArea
                                        NodoArea.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_AREA)
                                        NodoArea.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_AREA)
                                    End If
                                End If

                                ' Only the area whose SIDArea equals NodoEspandi's is selected,
                                ' fully loaded with NodoEspandi passed on to CaricaSiti, and
                                ' expanded. Every other area gets just its first site, so it shows
                                ' an expand marker without loading everything.
                                If Not NodoEspandi Is Nothing Then
                                    If SIDArea = NodoEspandi.Tag.SIDArea Then
                                        ' TreeView is set because NodoArea was added under or
                                        ' found among NodoPadre's children, provided NodoPadre
                                        ' itself is in the tree.
                                        NodoArea.TreeView.SelectedNode = NodoArea
                                        Call CaricaSiti(NodoArea, NodoEspandi)
                                        NodoArea.Expand()
                                    Else
                                        Call CaricaSitiPrimoValore(NodoArea)
                                    End If
                                Else
                                    Call CaricaSitiPrimoValore(NodoArea)
                                End If
                            Loop
                        End If
                        .Close()

                    End With
                Else
                    ' A list-query failure adds one denied child; the next CaricaAree call removes
                    ' it in the ALTRO cleanup.
                    NodoArea = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoArea.ForeColor = Color.Red
                    NodoArea.Tag = New TipoNodo(TipoNodoAlberoStruttura.ALTRO)
                    NodoArea.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_AREA_VIETATA)
                    NodoArea.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_AREA_VIETATA)
                End If
            End If
        Else
            ' Reached only when Open failed; query failures are shown in the tree instead of a
            ' message box.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggeriDiErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' The Finally undoes this method's side effects on every path, including exceptions. It
        ' closes the connection if one was created, hides the bar and ends the update begun above.
        If Not ConnessioneAlDB Is Nothing Then ConnessioneAlDB.Close()

        ' UsaProgressBar is True only when the bar exists, so a missing bar is never dereferenced
        ' here.
        If UsaProgressBar = True Then
            Me.ProgressBarCaricamentoDati.Visible = False
        End If

        Me.Albero.EndUpdate()
        End Try
    End Sub

End Class
