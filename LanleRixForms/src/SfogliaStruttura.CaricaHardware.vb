' Fills the hardware level of a structure-browsing tree and wires the control's load and keyboard
' handlers. CaricaHardware takes a workstation node whose Tag carries the organisation and
' workstation GUIDs and clears its loading placeholders. It then optionally counts the matching
' Hardware rows to size the progress bar, reads the rows in display order and merges them into the
' existing children by SIDHardware, so a repeated call refreshes text and icons instead of
' duplicating nodes. Both queries share one connection, which is closed in a Finally block that
' also restores the tree's update and cursor state. Key presses on the control or its tree are
' routed to the dynamic search instead of the tree's default handling.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Partial Public Class SfogliaStruttura
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' NodoPadre must carry a late-bound Tag with NodoAperto, ConfigurazioneLanleRix and the SID
    ''' chain down to SIDPostazione. NodoEspandi, when not Nothing, identifies the hardware node to
    ''' select after loading. A failure to open the connection ends in a message box, while a query
    ''' failure leaves a red access-denied child in the tree.
    ''' </summary>
    Private Sub CaricaHardware(ByRef NodoPadre As System.Windows.Forms.TreeNode, ByRef NodoEspandi As System.Windows.Forms.TreeNode)
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim NodoCorrente As TreeNode
        Dim Nodo As New TreeNode

        Dim NumeroNodo As Int64
        Dim NumeroNodiDaCreare As Int64
        Dim NumeroNodoFiglio As Int64

        Dim NodoTrovato As Boolean

        Dim LetturaConErrore As Boolean = False
        Dim MessaggioErrore As String = Nothing

        Dim Stringa As String

        Dim SIDOrganizzazione As Guid
        Dim SIDPostazione As Guid

        Dim StringaHardware As String

        Dim SIDHardware As Guid
        Dim SIDTipoHardware As Guid

        Dim NumeroRecord As Int64
        Dim SwCaricaDatiProgressBar As Boolean = False

        Dim myReader As SqlDataReader = Nothing

        ' Set before any query, so the parent stays marked as opened even when the loading below
        ' fails.
        NodoPadre.Tag.NodoAperto = True

        Me.Albero.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Repainting is suspended while nodes are removed and added; the matching EndUpdate sits
        ' in the Finally block, so it runs even if an exception escapes.
        Me.Albero.BeginUpdate()

        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        ' Removes placeholder children of type CartellaCaricamentoInCorso, including access-denied
        ' nodes left by an earlier call. The next sibling is fetched before the current node is
        ' removed, and the pass count is fixed from the original last index. Example: children A,
        ' placeholder, B give indexes 0 to 2, three passes, and only the placeholder is removed.
        If Not NodoPadre.FirstNode Is Nothing Then
            NodoCorrente = NodoPadre.FirstNode
            NumeroNodiDaCreare = NodoPadre.LastNode.Index
            For NumeroNodo = NodoPadre.FirstNode.Index To NumeroNodiDaCreare
                Nodo = NodoCorrente
                If Not NumeroNodo = NumeroNodiDaCreare Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.CartellaCaricamentoInCorso Then
                    Nodo.Remove()
                End If
            Next
        End If

        ' The connection string is built from the server and database names held by the control,
        ' and the same connection serves both the count and the listing query.
        Dim myConnection As New SqlConnection(Me.LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))
        Try

        ' A failed Open is recorded instead of thrown, so the message box below reports it and the
        ' Finally block still restores the tree.
        Try
            myConnection.Open()
        Catch ex As Exception
            LetturaConErrore = True
            MessaggioErrore = ex.Message
        End Try

        If LetturaConErrore = False Then
            ' The count query runs only when a progress bar is attached; its result becomes the
            ' bar's Maximum.
            If Not Me.ProgressBarCaricamentoDati Is Nothing Then
                SwCaricaDatiProgressBar = True

                Me.ProgressBarCaricamentoDati.Visible = True
                Stringa = "Select count(*) as NumeroRecord"
                Stringa = Stringa & " from Hardware"
                Stringa = Stringa _
                    & " where SIDOrganizzazione = @SIDOrganizzazione"
                Stringa = Stringa _
                    & "   and SIDPostazione = @SIDPostazione"
                Dim myCommand As New SqlCommand(Stringa, myConnection)
                ' Both GUIDs are bound as their string form, here and in the listing query.
                myCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                myCommand.Parameters.AddWithValue("@SIDPostazione", NodoPadre.Tag.SIDPostazione.ToString)
                Try
                    myReader = myCommand.ExecuteReader()
                Catch ex As Exception
                    LetturaConErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If LetturaConErrore = False Then
                    With myReader
                        If .HasRows Then
                            .Read()
                            ' count(*) comes back as an int, hence GetInt32 before it is narrowed
                            ' into Maximum.
                            NumeroRecord = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati.Maximum = CType(NumeroRecord, Int32)
                        Else
                            Me.ProgressBarCaricamentoDati.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count adds a red access-denied child typed as a loading
                    ' placeholder, so the cleanup at the start of the next call removes it; the
                    ' listing query is then skipped.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaCaricamentoInCorso)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
            Else
                ' Without a progress bar, loading goes straight to the listing and the Finally
                ' block leaves the bar alone.
                SwCaricaDatiProgressBar = False
                LetturaConErrore = False
            End If
            If LetturaConErrore = False Then
                If SwCaricaDatiProgressBar = True Then
                    NumeroNodo = 0
                    Me.ProgressBarCaricamentoDati.Value = CType(NumeroNodo, Int32)
                End If
                Stringa _
                    = "select Hardware.SIDOrganizzazione, Hardware.SIDPostazione," _
                    & "   Hardware.SIDHardware, Hardware.SIDTipoHardware"
                ' With the sort flag set, the type, producer and model descriptions are selected
                ' and joined only to order by them; the inner joins also drop hardware without a
                ' matching type, producer or model row, so the listing can return fewer rows than
                ' the count.
                If SwOrdinaHardwarePerTipoProduttoreModello_internal = True Then
                    Stringa _
                        = Stringa _
                        & "   ,TipiHardware.DescrizioneTipoHardware," _
                        & "   ProduttoriHardware.DescrizioneProduttore," _
                        & "   ModelliHardware.DescrizioneModello"
                End If
                Stringa _
                    = Stringa _
                    & " from Hardware"
                If SwOrdinaHardwarePerTipoProduttoreModello_internal = True Then
                    Stringa _
                        = Stringa _
                        & " inner join TipiHardware" _
                        & "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione" _
                        & "     and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware" _
                        & " inner join ProduttoriHardware" _
                        & "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione" _
                        & "     and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware" _
                        & "     and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware" _
                        & " inner join ModelliHardware" _
                        & "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione" _
                        & "     and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware" _
                        & "     and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware" _
                        & "     and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
                End If
                Stringa _
                    = Stringa _
                    & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
                Stringa _
                    = Stringa _
                    & "   and Hardware.SIDPostazione = @SIDPostazione"
                If SwOrdinaHardwarePerTipoProduttoreModello_internal = True Then
                    Stringa = Stringa _
                        & " order by TipiHardware.DescrizioneTipoHardware," _
                        & "   ProduttoriHardware.DescrizioneProduttore," _
                        & "   ModelliHardware.DescrizioneModello," _
                        & "   Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
                Else
                    ' Without the flag, rows are ordered by hardware description, then NetBIOS
                    ' name.
                    Stringa = Stringa _
                        & " order by Hardware.DescrizioneHardware, Hardware.NomeNetBiOS"
                End If
                Dim myCommand As New SqlCommand(Stringa, myConnection)
                myCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                myCommand.Parameters.AddWithValue("@SIDPostazione", NodoPadre.Tag.SIDPostazione.ToString)
                Try
                    myReader = myCommand.ExecuteReader()
                Catch ex As Exception
                    LetturaConErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If LetturaConErrore = False Then
                    With myReader
                        If .HasRows Then
                            Do While myReader.Read()
                                If SwCaricaDatiProgressBar = True Then
                                    NumeroNodo += 1
                                    ' The cap keeps Value within Maximum when more rows arrive
                                    ' than were counted: with Maximum 3 and a fourth row, Value
                                    ' stays at 3.
                                    If NumeroNodo <= Me.ProgressBarCaricamentoDati.Maximum Then
                                        Me.ProgressBarCaricamentoDati.Value = CType(NumeroNodo, Int32)
                                    End If
                                End If
                                ' Columns 0 to 3 are the four SIDs in both query shapes, because
                                ' the descriptive columns are appended after them only when
                                ' sorting.
                                SIDOrganizzazione = .GetGuid(0)
                                SIDPostazione = .GetGuid(1)
                                SIDHardware = .GetGuid(2)
                                SIDTipoHardware = .GetGuid(3)
                                ' The display text is built by Icone_internal from the
                                ' organisation and hardware SIDs and then read back from its
                                ' StringaHardwareCorrente property, so these two calls must stay
                                ' in this order.
                                Me.Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, SIDOrganizzazione, SIDHardware)
                                StringaHardware = Me.Icone_internal.StringaHardwareCorrente

                                NodoCorrente = NodoPadre.FirstNode
                                NodoTrovato = False
                                ' An empty parent receives the node directly; otherwise the
                                ' existing children are scanned for the same SIDHardware.
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(StringaHardware)
                                    ' The new node inherits the whole location chain from the
                                    ' parent's Tag, organisation down to workstation, plus server,
                                    ' database and configuration, so anything later reading this
                                    ' node's Tag has the same context.
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Hardware)

                                    Nodo.Tag.NomeServer = Me.NomeServer_internal
                                    Nodo.Tag.NomeDataBase = Me.NomeDataBase_internal

                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix

                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                    Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                    Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                    Nodo.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                    Nodo.Tag.SIDPostazione = NodoPadre.Tag.SIDPostazione

                                    Nodo.Tag.SIDHardware = SIDHardware

                                    ' Carica le icone riferite al tipo nodo o alle configurazioni inserite
                                    ' nei campi personalizzati a partire dai tag degli stessi.
                                    Nodo.Tag.TipoIcona = Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware)
                                    ' The icon code stored in Tag.TipoIcona is used as the image
                                    ' index for both the normal and the selected state.
                                    Nodo.ImageIndex = Nodo.Tag.TipoIcona
                                    Nodo.SelectedImageIndex = Nodo.Tag.TipoIcona
                                Else
                                    ' The range is fixed when the loop starts and every child is
                                    ' visited, with no early exit. A match, compared by GUID text,
                                    ' refreshes text and icon in place, so reloading never
                                    ' duplicates a node.
                                    For NumeroNodoFiglio = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoCorrente.Tag.SIDHardware.ToString = SIDHardware.ToString Then
                                            NodoTrovato = True
                                            Nodo = NodoCorrente
                                            Nodo.Text = StringaHardware
                                            Nodo.Tag.TipoIcona = Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware)
                                            Nodo.ImageIndex = Nodo.Tag.TipoIcona
                                            Nodo.SelectedImageIndex = Nodo.Tag.TipoIcona
                                        End If
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next
                                    If NodoTrovato = False Then
                                        ' A row with no matching child is appended with the same
                                        ' Tag values as in the empty-parent case.
                                        Nodo = NodoPadre.Nodes.Add(StringaHardware)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Hardware)

                                        Nodo.Tag.NomeServer = Me.NomeServer_internal
                                        Nodo.Tag.NomeDataBase = Me.NomeDataBase_internal

                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix

                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                        Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                        Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                        Nodo.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                        Nodo.Tag.SIDPostazione = NodoPadre.Tag.SIDPostazione

                                        Nodo.Tag.SIDHardware = SIDHardware

                                        ' Carica le icone riferite al tipo nodo o alle configurazioni inserite
                                        ' nei campi personalizzati a partire dai tag degli stessi.
                                        Nodo.Tag.TipoIcona = Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(Me.NomeServer_internal, Me.NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware)
                                        Nodo.ImageIndex = Nodo.Tag.TipoIcona
                                        Nodo.SelectedImageIndex = Nodo.Tag.TipoIcona
                                    End If
                                End If
                                ' When NodoEspandi is given, the node whose SIDHardware matches it
                                ' is selected in the tree and scrolled into view.
                                If Not NodoEspandi Is Nothing Then
                                    If SIDHardware = CType(NodoEspandi.Tag.SIDHardware, Guid) Then
                                        Nodo.TreeView.SelectedNode = Nodo
                                        Nodo.EnsureVisible()
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' A failed listing query leaves the same red placeholder as a failed count.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = System.Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.CartellaCaricamentoInCorso)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
            End If
        Else
            ' Only a failed Open reaches this message box; query failures are shown in the tree
            ' instead.
            MsgBox(My.Resources.Errore_di_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' Runs on success and failure alike: closes the connection, hides the bar only if this
        ' call showed it, and pairs EndUpdate with the earlier BeginUpdate.
        myConnection.Close()
        If SwCaricaDatiProgressBar = True Then
            Me.ProgressBarCaricamentoDati.Visible = False
        End If
        Me.Albero.EndUpdate()
        Me.Albero.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' After GlobalizzaControlli, tab order is assigned with a running counter: tree 0, search
    ''' button 1, OK 2, Annulla 3. Inserting a control into the order means adding another increment
    ''' at its position.
    ''' </summary>
    Private Sub SfogliaStruttura_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        Dim Numero As Int32 = 0
        Me.Albero.TabIndex = Numero
        Numero += 1
        Me.ButtonSearch.TabIndex = Numero
        Numero += 1
        Me.ButtonOK.TabIndex = Numero
        Numero += 1
        Me.ButtonAnnulla.TabIndex = Numero
    End Sub

    ''' <summary>
    ''' Each typed character feeds the dynamic search and is then replaced by a null character, so
    ''' the control does not act on it; in the designer nothing happens.
    ''' </summary>
    Private Sub SfogliaStruttura_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        If Not Me.DesignMode Then
            AvviaRicercaDinamica(CStr(e.KeyChar))

            e.KeyChar = Chr(0)
        End If
    End Sub

    ''' <summary>
    ''' Keys typed in the tree are routed the same way, so the tree never handles the character
    ''' itself.
    ''' </summary>
    Private Sub Albero_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Albero.KeyPress
        If Not Me.DesignMode Then
            AvviaRicercaDinamica(CStr(e.KeyChar))

            e.KeyChar = Chr(0)
        End If
    End Sub

#Region "Proprieta Esposte"

#End Region

End Class
