' Fills a room node of the Albero tree with the workstations stored for that room, over one SQL
' connection opened from the server and database named in the node's Tag. Stale error nodes are
' removed first. An optional count query then sizes the progress bar, and the list query adds new
' child nodes or renames existing ones matched by SIDPostazione, so a repeated call refreshes the
' room instead of duplicating it. Each workstation node copies the parent's connection data and
' SID chain. It is then passed to CaricaHardware when it is the one named by NodoEspandi, or to
' CaricaHardwarePrimoValore otherwise. BeginUpdate and the hourglass event are paired with
' EndUpdate and the default cursor event in the closing Finally block.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.WinApi
Imports LanleRix.ModuliComuni.FunzioniRentador

Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Variabili Private"

    ''' <summary>
    ''' Fills the room node NodoPadre with its workstations. NodoPadre.Tag must carry NomeServer,
    ''' NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and all the SID fields down to
    ''' SIDRoom. NodoEspandi may be Nothing. When it is set, its Tag.SIDPostazione names the
    ''' workstation to reopen.
    ''' </summary>
    Private Sub CaricaPostazioni350(ByRef NodoPadre As System.Windows.Forms.TreeNode, ByVal NodoEspandi As System.Windows.Forms.TreeNode)

        ';------------------------------------------------------------------------------------------------------------------------
        '; Routine che aggiunge, ad un Treenode padre, tutte le Postazioni esistenti nel Sistema relative al NodoPadre
        ';------------------------------------------------------------------------------------------------------------------------

        Dim NodoPostazione As New System.Windows.Forms.TreeNode
        Dim ctlNomeServer As String
        Dim ctlNomeDatabase As String
        Dim ctlConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim ctlVersioneLanleRix As Version
        Dim i As Long
        Dim i2 As Long
        Dim TrovatoPresente As Boolean
        Dim NodoCorrente As System.Windows.Forms.TreeNode
        Dim Cn As System.Data.SqlClient.SqlConnection
        Dim Cmd As System.Data.SqlClient.SqlCommand
        Dim Dr As System.Data.SqlClient.SqlDataReader = Nothing
        Dim ErroreLetturaDatabase As Boolean = False
        Dim sErrore As String = ""
        Dim sSql As String
        Dim SIDArea As Guid
        Dim SIDPostazione As Guid
        Dim DescrizionePostazione As String
        Dim UtenteDominioAssociato As String
        Dim Icona As Integer = 0
        Dim RecordTotali As Long
        Dim EseguiCaricamentoProgressBar As Boolean
        Dim AnnoScaricamento As Object = Nothing
        ' The SP helper only supplies the connection string here, built with the control's
        ' timeout.
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' ''--------------------------------------------------------------------------------------------------------------------
        ' '' Carica i dati del server di Database e del database selezionati nel Treeview

        NodoPadre.Tag.NodoAperto = True
        ' Raised before the work starts. Its counterpart MostraCursoreDefault and Albero.EndUpdate
        ' run in the Finally block, so the tree repaints once, at the end.
        RaiseEvent MostraCursoreClessidra()
        Albero.BeginUpdate()

        ' The four connection values are copied to locals because every new workstation node
        ' receives them in its own Tag.
        ctlNomeServer = NodoPadre.Tag.NomeServer
        ctlNomeDatabase = NodoPadre.Tag.NomeDataBase
        ctlConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        ctlVersioneLanleRix = NodoPadre.Tag.VersioneDataBase

        ' ''---------------------------------------------------------------------------------------------------------------------
        ' '' Cicla sui Treenode presenti nel Nodo Padre e rimuove tutti i Nodi con Tag.TipoNodo = TipoNodoAlberoStruttura.ErroreLetturaDatabase


        If Not NodoPadre.FirstNode Is Nothing Then
            ' Removes error nodes left by an earlier failed load, so a retry does not show them
            ' beside real data.
            NodoCorrente = NodoPadre.FirstNode
            ' The upper bound is taken once. Removing nodes shifts the indexes of later siblings,
            ' but the loop only counts iterations and walks the siblings through NodoCorrente.
            i2 = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To i2


                ' The cursor moves to the next sibling before the current node can be removed,
                ' because a removed node no longer leads to its sibling. Example: with children at
                ' indexes 0, 1 and 2, where index 1 is an error node, at i = 1 the cursor moves to
                ' the third node and the second is removed; at i = 2 the third node is checked.
                NodoPostazione = NodoCorrente
                If Not i = i2 Then
                    NodoCorrente = NodoCorrente.NextNode()
                End If

                ' ''------------------------------------------------------------------------------------------------------------------
                '' Se è un nodo di errore di lettura cancellalo
                If NodoPostazione.Tag.TipoNodo = TipoNodoAlberoStruttura.ErroreLetturaDatabase OrElse NodoPostazione.Tag.TipoNodo = TipoNodoAlberoStruttura.NodoPostazioneErrore Then
                    NodoPostazione.Remove()

                End If

            Next i

        End If ' IsNot Nothing Then


        ' A failed Open is not thrown. It sets ErroreLetturaDatabase and keeps the message for the
        ' MsgBox in the outer Else branch.
        Cn = New System.Data.SqlClient.SqlConnection(SP.StringaConnessione(ctlNomeServer, ctlNomeDatabase))
        Try
            Cn.Open()
        Catch ex As Exception
            ErroreLetturaDatabase = True
            sErrore = ex.Message
        End Try

        ' The Finally block runs on every path, including a failed connection, so Cn.Close and the
        ' restoring of the UI happen each time.
        Try
        If Not ErroreLetturaDatabase Then

            ' ''------------------------------------------------------------------------------------------------------------------------
            ' '' Imposta la Progress Bar
            ' '' Carica nella Progress Bar la Conta dei Records

            If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then

                ' The bar is used only when the host has supplied one. This flag guards every
                ' later access to it.
                EseguiCaricamentoProgressBar = True
                Me.ProgressBarCaricamentoDati_internal.Visible = True

                ' Counts rows with the same filters as the list query below, including the
                ' exclusion of the two special workstations, but without the year filter used for
                ' the exit room.
                sSql = "Select Count(*) as NumeroRecord"
                sSql += " from Postazioni"
                sSql += " where SIDOrganizzazione = @SIDOrganizzazione"
                sSql += "   and SIDArea = @SIDArea"
                sSql += "   and SIDSito = @SIDSito"
                sSql += "   and SIDBuilding = @SIDBuilding"
                sSql += "   and SIDPiano = @SIDPiano"
                sSql += "   and SIDRoom = @SIDRoom"
                sSql += "   and SIDPostazione <> @SIDPostazioneCarico"
                sSql += "   and SIDPostazione <> @SIDPostazioneScarico"


                Cmd = New System.Data.SqlClient.SqlCommand(sSql, Cn)
                Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Cmd.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                Cmd.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                Cmd.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                Cmd.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                Cmd.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)
                ' The load and unload workstations are left out in both queries.
                Cmd.Parameters.AddWithValue("@SIDPostazioneCarico", FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString)
                Cmd.Parameters.AddWithValue("@SIDPostazioneScarico", FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString)
                Try
                    Dr = Cmd.ExecuteReader()
                Catch ex As Exception
                    ErroreLetturaDatabase = True
                    sErrore = ex.Message
                End Try

                If Not ErroreLetturaDatabase Then

                    With Dr
                        If .HasRows Then
                            .Read()
                            ' Count(*) without grouping returns exactly one row, so this branch is
                            ' the normal one. The total becomes the bar's Maximum.
                            RecordTotali = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati_internal.Maximum = RecordTotali
                        Else
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The count reader is closed before the list query opens a second reader
                        ' on the same connection.
                        .Close()
                    End With


                Else 'ErroreLetturaDatabase

                    ' A failed count adds a red ACCESSO_NEGATO child of the error node type, which
                    ' the cleanup loop at the start removes on the next call. The list query is
                    ' skipped because the flag stays set.
                    NodoPostazione = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoPostazione.ForeColor = Drawing.Color.Red
                    NodoPostazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.ErroreLetturaDatabase)

                    NodoPostazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    NodoPostazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

                End If 'Not ErroreLetturaDatabase


            Else 'Me.ProgressBarCaricamentoDati_internal Is Nothing

                ' Without a bar, the count query is not run at all.
                EseguiCaricamentoProgressBar = False
                ErroreLetturaDatabase = False

            End If ' Me.ProgressBarCaricamentoDati_internal Is Nothing

            ' ''------------------------------------------------------------------------------------------------------------------------
            ' '' Carica 

            If Not ErroreLetturaDatabase Then

                If EseguiCaricamentoProgressBar Then
                    ' The counter i, reused from the cleanup loop, restarts at zero for the rows
                    ' read.
                    i = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = i
                End If


                ' The exit room is split by year. Only workstations whose last move, as returned
                ' by dbo.FNWorkstationLastMove, falls in the node's AnnoScaricamento are listed.
                If NodoPadre.Tag.SIDRoom = FunzioniRentador.GUID_ROOM_USCITA Then

                    '' Caso Particolare, devo prendere l'anno dell'hardware.. .
                    ''-------------------------------------------------------------------

                    sSql = "Select SIDPostazione, SIDTipoPostazione, DescrizionePostazione, suser_sname(SIDUtenteDominioAssociato)"
                    sSql += " from Postazioni"
                    sSql += " where SIDOrganizzazione = @SIDOrganizzazione"
                    sSql += "   and SIDArea = @SIDArea"
                    sSql += "   and SIDSito = @SIDSito"
                    sSql += "   and SIDBuilding = @SIDBuilding"
                    sSql += "   and SIDPiano = @SIDPiano"
                    sSql += "   and SIDRoom = @SIDRoom"
                    sSql += "   and SIDPostazione <> @SIDPostazioneCarico"
                    sSql += "   and SIDPostazione <> @SIDPostazioneScarico"
                    sSql += "   and year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione)) = @AnnoScaricamento"
                    ' AnnoScaricamento stays Nothing for any other room, and that is what adds the
                    ' parameter below only for this query.
                    AnnoScaricamento = NodoPadre.Tag.AnnoScaricamento
                    sSql += " order by DescrizionePostazione"

                Else 'NodoPadre.Tag.SIDRoom = FunzioniRentador.GUID_ROOM_USCITA


                    sSql = "Select SIDPostazione, SIDTipoPostazione, DescrizionePostazione, suser_sname(SIDUtenteDominioAssociato)"
                    sSql += " from Postazioni"
                    sSql += " where SIDOrganizzazione = @SIDOrganizzazione"
                    sSql += "   and SIDArea = @SIDArea"
                    sSql += "   and SIDSito = @SIDSito"
                    sSql += "   and SIDBuilding = @SIDBuilding"
                    sSql += "   and SIDPiano = @SIDPiano"
                    sSql += "   and SIDRoom = @SIDRoom"
                    sSql += "   and SIDPostazione <> @SIDPostazioneCarico"
                    sSql += "   and SIDPostazione <> @SIDPostazioneScarico"
                    sSql += " order by DescrizionePostazione"

                End If 'If NodoPadre.Tag.SIDRoom = FunzioniRentador.GUID_ROOM_USCITA Then


                Cmd = New System.Data.SqlClient.SqlCommand(sSql, Cn)
                Cmd.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Cmd.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                Cmd.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                Cmd.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                Cmd.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                Cmd.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)
                Cmd.Parameters.AddWithValue("@SIDPostazioneCarico", FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString)
                Cmd.Parameters.AddWithValue("@SIDPostazioneScarico", FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString)
                ' If the exit room's Tag holds Nothing here, the SQL names a parameter that is
                ' never added, so ExecuteReader fails and the red error node is added.
                If AnnoScaricamento IsNot Nothing Then
                    Cmd.Parameters.AddWithValue("@AnnoScaricamento", AnnoScaricamento)
                End If
                Try
                    Dr = Cmd.ExecuteReader()
                Catch ex As Exception
                    ErroreLetturaDatabase = True
                    sErrore = ex.Message
                End Try

                If Not ErroreLetturaDatabase Then

                    With Dr
                        If .HasRows Then
                            While .Read

                                If EseguiCaricamentoProgressBar Then
                                    i += 1

                                    ' ''---------------------------------------------------------------------------
                                    '' Imposta il Valore della Progress Bar
                                    If i <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = i
                                    End If
                                End If

                                SIDPostazione = .GetGuid(0)
                                ' The second column, SIDTipoPostazione, is held in SIDArea and
                                ' used only to choose the icon. The node's own Tag.SIDArea is
                                ' taken from the parent.
                                SIDArea = .GetGuid(1)
                                DescrizionePostazione = .GetString(2).Trim
                                Try
                                    ' suser_sname yields NULL when the stored SID matches no
                                    ' login. GetString then throws, and the catch turns that into
                                    ' an empty name.
                                    UtenteDominioAssociato = .GetString(3).Trim
                                Catch ex As Exception
                                    UtenteDominioAssociato = ""
                                End Try
                                If Not UtenteDominioAssociato = "" Then
                                    DescrizionePostazione = DescrizionePostazione & " (" & UtenteDominioAssociato & ")"
                                End If


                                ' ''----------------------------------------------------------------------------------------------------------------------
                                ' '' Verifica se la Postazione è già caricata nel Nodo.

                                NodoCorrente = NodoPadre.FirstNode

                                TrovatoPresente = False


                                ' A room with no children yet receives the node directly. The Else
                                ' branch first looks for an existing child with the same
                                ' SIDPostazione.
                                If NodoPadre.FirstNode Is Nothing Then

                                    NodoPostazione = NodoPadre.Nodes.Add(DescrizionePostazione)
                                    NodoPostazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione)
                                    ' The icon index comes from a lookup per row against the same
                                    ' server and database, keyed on the workstation type read
                                    ' above.
                                    Icona = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(ctlNomeServer, ctlNomeDatabase, NodoPadre.Tag.SIDOrganizzazione, SIDArea)

                                    NodoPostazione.ImageIndex = Icona
                                    NodoPostazione.SelectedImageIndex = Icona

                                    NodoPostazione.Tag.NomeServer = ctlNomeServer 'Attribuisce lo stesso NomeServer del Nodo Padre.
                                    NodoPostazione.Tag.NomeDataBase = ctlNomeDatabase
                                    NodoPostazione.Tag.ConfigurazioneLanleRix = ctlConfigurazioneLanleRix
                                    NodoPostazione.Tag.VersioneDataBase = ctlVersioneLanleRix

                                    NodoPostazione.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoPostazione.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    NodoPostazione.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                    NodoPostazione.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                    NodoPostazione.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                    NodoPostazione.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                    NodoPostazione.Tag.SIDPostazione = SIDPostazione


                                Else

                                    ' The scan does not stop at a match. It walks every child,
                                    ' including nodes added earlier in this same read loop, and
                                    ' the cursor becomes Nothing after the last child, just as the
                                    ' loop ends.
                                    For i2 = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        ' GUIDs are compared through their string form.
                                        If NodoCorrente.Tag.SIDPostazione.ToString = SIDPostazione.ToString Then
                                            TrovatoPresente = True

                                            NodoPostazione = NodoCorrente

                                            ' An existing node keeps its Tag, icon and children.
                                            ' Only its text is refreshed, so a changed description
                                            ' or user shows without a rebuild.
                                            NodoPostazione.Text = DescrizionePostazione

                                        End If

                                        NodoCorrente = NodoCorrente.NextNode()

                                    Next i2

                                    If Not TrovatoPresente Then

                                        ' Same setup as the branch for an empty room, used when no
                                        ' child matched.
                                        NodoPostazione = NodoPadre.Nodes.Add(DescrizionePostazione)
                                        NodoPostazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione)
                                        Icona = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(ctlNomeServer, ctlNomeDatabase, NodoPadre.Tag.SIDOrganizzazione, SIDArea)

                                        NodoPostazione.ImageIndex = Icona
                                        NodoPostazione.SelectedImageIndex = Icona

                                        NodoPostazione.Tag.NomeServer = ctlNomeServer 'Attribuisce lo stesso NomeServer del Nodo Padre.
                                        NodoPostazione.Tag.NomeDataBase = ctlNomeDatabase
                                        NodoPostazione.Tag.ConfigurazioneLanleRix = ctlConfigurazioneLanleRix
                                        NodoPostazione.Tag.VersioneDataBase = ctlVersioneLanleRix

                                        NodoPostazione.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoPostazione.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        NodoPostazione.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                        NodoPostazione.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                        NodoPostazione.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                        NodoPostazione.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                        NodoPostazione.Tag.SIDPostazione = SIDPostazione


                                    End If

                                    ' ''----------------------------------------------------------------------------------------------------------------------

                                End If '(If NodoPadre.FirstNode Is Nothing Then)


                                ' ''--------------------------------------------------------------------
                                ' '' Se deve Espandere


                                If Not NodoEspandi Is Nothing Then

                                    ' Only the workstation named by NodoEspandi is selected,
                                    ' loaded through CaricaHardware (which also receives
                                    ' NodoEspandi), expanded and scrolled into view.
                                    If SIDPostazione = NodoEspandi.Tag.SIDPostazione Then ' Se è la stessa Postazione da Espandere
                                        NodoPostazione.TreeView.SelectedNode = NodoPostazione
                                        CaricaHardware(NodoPostazione, NodoEspandi)
                                        NodoPostazione.Expand()
                                        NodoPostazione.EnsureVisible()
                                    Else

                                        ' '' Aggancia un nodo non riaperto
                                        CaricaHardwarePrimoValore(NodoPostazione)

                                    End If ' Se è la stessa postazione da Espandere

                                Else
                                    ' '' Aggancia un nodo non riaperto
                                    CaricaHardwarePrimoValore(NodoPostazione)

                                End If

                            End While

                        End If ' .HasRows
                        ' Closing the reader frees the connection before the Finally block closes
                        ' it.
                        .Close()

                    End With


                Else 'ErroreLetturaDatabase

                    ' Same red error node as for a failed count, here after a failed list query.
                    ' Workstation nodes already present stay in place.
                    NodoPostazione = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoPostazione.ForeColor = Drawing.Color.Red
                    NodoPostazione.Tag = New TipoNodo(TipoNodoAlberoStruttura.ErroreLetturaDatabase)

                    NodoPostazione.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    NodoPostazione.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

                End If 'Not ErroreLetturaDatabase

            End If 'Not ErroreLetturaDatabase

        Else 'Non riesce a connettersi al database
            ' Shown only when Open failed. The tree is left as it was, apart from the error nodes
            ' removed at the start.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & sErrore, , My.Resources.Attenzione)
        End If
        Finally
        ' Runs even when Open failed. Calling Close on a connection that never opened does not
        ' raise an error.
        Cn.Close()

        ' Hides the bar only if this call made it visible.
        If EseguiCaricamentoProgressBar Then
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Matches Albero.BeginUpdate at the start, so the tree redraws once with all the changes.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()

        End Try
    End Sub

#End Region

End Class
