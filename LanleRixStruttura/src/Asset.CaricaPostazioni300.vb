' Loads the workstation child nodes under a tree node, reading them from the Postazioni table of
' the server and database stored in that node's Tag. The parent's Tag also supplies the six SID
' keys that filter the rows. Leftover placeholder and access-denied children are removed first. If
' a progress bar is assigned, a Count(*) query with the same filter sizes it. The ordered row
' query then renames existing children matched by SIDPostazione or appends new ones, and loads
' hardware under each. A Finally block undoes what the start set up: it closes the connection,
' hides the bar, ends the tree update and restores the cursor.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

Partial Public Class Asset
    Inherits UserControl

#Region " VARIABILI LOCALI "

#End Region

#Region "CARICAMENTO DELL'ALBERO"

	''' <summary>
	''' NodoPadre must carry a Tag with the server, database and SID members read below; Tag is
	''' typed Object, so every Tag member access is late-bound and a missing member fails only at
	''' run time. NodoEspandi may be Nothing; when set, the child whose SIDPostazione matches its
	''' Tag is selected, expanded and loaded in full.
	''' </summary>
	Private Sub CaricaPostazioni300(ByRef NodoPadre As TreeNode,
	                                ByVal NodoEspandi As TreeNode)
        Dim Nodo As New TreeNode
        Dim NomeComputerServerSQL As String
        Dim Database As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim i As Long
        Dim NodoCorrente As TreeNode
        Dim LastL As Long
        Dim ConnessioneAperta As SqlConnection
        Dim ErroreConnessione As Boolean
        Dim MessaggioErrore As String
        Dim ComandoSQL As String
        Dim DirAttivaConnessioneSQL As SqlCommand
        Dim RisultatoDirAttivaConnessioneSQL As SqlDataReader = Nothing
        Dim ErroreEsecuzioneComando As Boolean
        Dim SIDPostazione As Guid
        Dim DescrizionePostazione As String
        Dim NomeUtente As String
        Dim NumeroRecord As Integer
        Dim EseguiAggiornamentoDiBarra As Boolean = False
        ' SP is used here only to build the connection string; it is created with the control's
        ' connection timeout.
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim NodoTrovato As Boolean
        Dim cnt As Long

        ' The node is flagged as opened before any loading, so the flag is set even when the
        ' connection or a query fails later.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()
        ' Suppresses tree redraw while many nodes are added; the matching EndUpdate is in the
        ' Finally block.
        Albero.BeginUpdate()
        NomeComputerServerSQL = NodoPadre.Tag.NomeServer
        Database = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'ELIMINA TUTTI I NODI DI TIPO NODOINSERISCI
        If NodoPadre.FirstNode IsNot Nothing Then
            ' The next sibling is taken before the current node may be removed, because a removed
            ' node no longer leads to its old sibling. LastL fixes the iteration count at the
            ' starting child count: with children at indexes 0..3 the loop runs four times
            ' whatever is removed.
            NodoCorrente = NodoPadre.FirstNode
            LastL = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To LastL
                Nodo = NodoCorrente
                If i = LastL Then
                    'SE TROVA L'ULTIMO NODO, NON VA AVANTI CON IL RECUPERO
                    'DEL NODO SUCCESSIVO, ALTRIMENTI TERMINA IL CICLO
                Else
                    NodoCorrente = NodoCorrente.NextNode
                End If

                ' Access-denied markers are also created with type NodoInserisci (see the error
                ' branches below), so a reload always clears the marker left by a previous failed
                ' load.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.NodoInserisci OrElse Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.ACCESSO_NEGATO Then
                    Nodo.Remove()
                End If
            Next
        End If

        ConnessioneAperta = New SqlConnection(SP.StringaConnessione(NomeComputerServerSQL,
                                                                    Database))
        ' A failed Open is recorded rather than thrown; the message is shown in the Else branch
        ' near the end, and no query runs.
        Try
            ConnessioneAperta.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try
        Try
        If Not ErroreConnessione Then
            ' The count query repeats the main query's WHERE clause, so the bar's Maximum equals
            ' the number of rows the main loop will read, unless rows change between the two
            ' queries.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                EseguiAggiornamentoDiBarra = True
                'AGGIORNA LA BARRA DI CARICAMENTO DEI DATI
                ProgressBarCaricamentoDati_internal.Visible = True
                'Barra
                ComandoSQL = "Select Count(*) as NumeroRecord"
                ComandoSQL = ComandoSQL & " from Postazioni"
                ComandoSQL = ComandoSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                ComandoSQL = ComandoSQL & "   and SIDArea = @SIDArea"
                ComandoSQL = ComandoSQL & "   and SIDSito = @SIDSito"
                ComandoSQL = ComandoSQL & "   and SIDBuilding = @SIDBuilding"
                ComandoSQL = ComandoSQL & "   and SIDPiano = @SIDPiano"
                ComandoSQL = ComandoSQL & "   and SIDRoom = @SIDRoom"
                'Fine Barra

                DirAttivaConnessioneSQL = New SqlCommand(ComandoSQL, ConnessioneAperta)
                ' Each SID is sent as its string form, so the comparison relies on SQL Server
                ' converting the parameter to the column type.
                DirAttivaConnessioneSQL.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                DirAttivaConnessioneSQL.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                DirAttivaConnessioneSQL.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                DirAttivaConnessioneSQL.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                DirAttivaConnessioneSQL.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                DirAttivaConnessioneSQL.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)
                Try
                    RisultatoDirAttivaConnessioneSQL = DirAttivaConnessioneSQL.ExecuteReader()
                Catch ex As Exception
                    ErroreEsecuzioneComando = True
                    MessaggioErrore = ex.Message
                End Try
                If Not ErroreEsecuzioneComando Then
                    'RECUPERA IL LIMITE MASSIMO DELLA BARRA DI CARICAMENTO
                    With RisultatoDirAttivaConnessioneSQL
                        ' Count(*) without GROUP BY returns one row, so the Else branch, which
                        ' sets Maximum to 0, is a fallback only.
                        If .HasRows Then
                            .Read()
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' The count query failed, so the error flag stays True and the main query
                    ' below is skipped; only this red marker is added under the parent.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoInserisci)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
            Else
                ' With no progress bar the count step is skipped entirely, and the cleared flag
                ' lets the main query run.
                EseguiAggiornamentoDiBarra = False
                ErroreEsecuzioneComando = False
            End If
            If Not ErroreEsecuzioneComando Then
                If EseguiAggiornamentoDiBarra Then
                    cnt = 0
                    'RESETTA IL CONTATORE DELLA BARRA
                    ProgressBarCaricamentoDati_internal.Value = cnt
                End If
                ' suser_sname turns the stored domain-user SID into a login name; it yields NULL
                ' when no user resolves, and that case is handled when the third column is read.
                ComandoSQL = "Select SIDPostazione, DescrizionePostazione, " &
                             "suser_sname(SIDUtenteDominioAssociato)"
                ComandoSQL = ComandoSQL & " from Postazioni"
                ComandoSQL = ComandoSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                ComandoSQL = ComandoSQL & "   and SIDArea = @SIDArea"
                ComandoSQL = ComandoSQL & "   and SIDSito = @SIDSito"
                ComandoSQL = ComandoSQL & "   and SIDBuilding = @SIDBuilding"
                ComandoSQL = ComandoSQL & "   and SIDPiano = @SIDPiano"
                ComandoSQL = ComandoSQL & "   and SIDRoom = @SIDRoom"

                ' Rows arrive sorted by description, so new nodes are appended in that order;
                ' existing nodes keep their position and only have their text changed.
                ComandoSQL = ComandoSQL & " order by DescrizionePostazione"

                DirAttivaConnessioneSQL = New SqlCommand(ComandoSQL, ConnessioneAperta)
                DirAttivaConnessioneSQL.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                DirAttivaConnessioneSQL.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                DirAttivaConnessioneSQL.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                DirAttivaConnessioneSQL.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                DirAttivaConnessioneSQL.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                DirAttivaConnessioneSQL.Parameters.AddWithValue("@SIDRoom", NodoPadre.Tag.SIDRoom.ToString)
                Try
                    RisultatoDirAttivaConnessioneSQL = DirAttivaConnessioneSQL.ExecuteReader()
                Catch ex As Exception
                    ErroreEsecuzioneComando = True
                    MessaggioErrore = ex.Message
                End Try
                If Not ErroreEsecuzioneComando Then
                    With RisultatoDirAttivaConnessioneSQL
                        If .HasRows Then
                            Do While .Read()
                                If EseguiAggiornamentoDiBarra Then
                                    cnt = cnt + 1
                                    ' If more rows are read than were counted, cnt would pass
                                    ' Maximum; setting ProgressBar.Value above Maximum throws
                                    ' ArgumentOutOfRangeException, so the bar simply stops at
                                    ' full.
                                    If cnt <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        'AGGIORNA IL VALORE DELLA BARRA
                                        ProgressBarCaricamentoDati_internal.Value = cnt
                                    End If
                                End If
                                SIDPostazione = .GetGuid(0)
                                ' The description column is read with GetString, which throws on a
                                ' NULL value; that exception is not caught here but leaves through
                                ' the Finally block.
                                DescrizionePostazione = .GetString(1).Trim()
                                Try
                                    ' A NULL login makes GetString throw, and the Catch turns it
                                    ' into an empty name, so no suffix is added.
                                    NomeUtente = .GetString(2).Trim
                                Catch ex As Exception
                                    NomeUtente = ""
                                End Try

                                If NomeUtente <> "" Then
                                    DescrizionePostazione = DescrizionePostazione & " (" & NomeUtente & ")"
                                End If
                                'RICERCA SE IL NODO ESISTE
                                NodoCorrente = NodoPadre.FirstNode
                                NodoTrovato = False
                                'Verifica che NodoPadre abbia almeno un nodo al suo interno
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizionePostazione)
                                    ' The child's Tag copies the connection data and all six
                                    ' parent keys, plus its own SIDPostazione, so later loads for
                                    ' this node need only its own Tag.
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione300)
                                    Nodo.Tag.NomeServer = NomeComputerServerSQL
                                    Nodo.Tag.NomeDataBase = Database
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                    Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                    Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                    Nodo.Tag.SIDRoom = NodoPadre.Tag.SIDroom
                                    Nodo.Tag.SIDPostazione = SIDPostazione
                                    'Elabora l'icona
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                Else
                                    'ITERA TRA TUTTI I NODI PER RICONOSCERE I NODI PREESISTENTI
                                    For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' The GUIDs are compared as strings; every child must
                                        ' carry a SIDPostazione in its Tag, or the late-bound
                                        ' access fails.
                                        If NodoCorrente.Tag.SIDPostazione.ToString = SIDPostazione.ToString Then
                                            'Se il nodo esiste, allora aggiorna la descrizione
                                            NodoTrovato = True
                                            Nodo = NodoCorrente
                                            Nodo.Text = DescrizionePostazione
                                        End If
                                        ' On the last child NextNode returns Nothing, but the loop
                                        ' ends before it is used.
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next

                                    ' A row with no matching child becomes a new node appended at
                                    ' the end of the parent's list.
                                    If Not NodoTrovato Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizionePostazione)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Postazione300)
                                        Nodo.Tag.NomeServer = NomeComputerServerSQL
                                        Nodo.Tag.NomeDataBase = Database
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        Nodo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                        Nodo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                        Nodo.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                        Nodo.Tag.SIDRoom = NodoPadre.Tag.SIDRoom
                                        Nodo.Tag.SIDPostazione = SIDPostazione
                                        'Elabora l'icona
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE)
                                    End If
                                End If
                                If NodoEspandi IsNot Nothing Then
                                    ' CType needs NodoEspandi's Tag to hold a Guid in
                                    ' SIDPostazione; only the matching child is selected, filled
                                    ' through CaricaHardware (which receives NodoEspandi so deeper
                                    ' levels can be restored), expanded and scrolled into view.
                                    If SIDPostazione = CType(NodoEspandi.Tag.SIDPostazione, Guid) Then
                                        Nodo.TreeView.SelectedNode = Nodo
                                        CaricaHardware(Nodo,
                                                       NodoEspandi)
                                        Nodo.Expand()
                                        Nodo.EnsureVisible()
                                    Else
                                        ' Every non-matching child, and every child when
                                        ' NodoEspandi is Nothing, goes through
                                        ' CaricaHardwarePrimoValore instead.
                                        CaricaHardwarePrimoValore(Nodo)
                                    End If
                                Else
                                    CaricaHardwarePrimoValore(Nodo)
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    'SE RISCONTRA L'ERRORE DI ACCESSO NEGATO LO SEGNALA SULL'ALBERO
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoInserisci)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                End If
            End If
        Else
            ' Reached only when Open failed; the text joins a localized prefix with the exception
            ' message.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' The Finally block runs whether or not an exception escapes the Try, so the connection is
        ' always closed; the readers are closed inside the body.
        ConnessioneAperta.Close()

        ' The bar is hidden only if it was shown, since it stays Nothing when no bar is assigned.
        If EseguiAggiornamentoDiBarra Then
            'AGGIORNA LA BARRA DI CARICAMENTO DEI DATI
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' These two calls pair with BeginUpdate and MostraCursoreClessidra at the start of the
        ' method.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

#End Region

End Class
