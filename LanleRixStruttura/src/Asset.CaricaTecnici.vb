' Builds the technicians branch of the structure tree from the database named in the parent node's
' tag. CaricaTecnici opens a connection, optionally counts rows to size the progress bar, then
' reads the technicians and creates or renames one child node for each. For each technician node
' it calls CaricaTecniciOrganizzazioniPrimoValore, which opens its own connection and adds at most
' one organisation child. Server, database, configuration and version are copied into each new
' node's late-bound Tag, and the child method reads them back from there. A failed query adds a
' red access-denied node, while a failed connection shows a message box.
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Variabili e costanti locali"
#End Region

#Region "Property"
#End Region

#Region "Metodi e Funzioni"

        ''' <summary>
        ''' Fills NodoPadre with one child per row of QueryRentadorTecnici, sorted by
        ''' DescrizioneTecnico, and adds each technician's first organisation under it.
        ''' NodoPadre.Tag is late-bound and must expose NodoAperto, NomeServer, NomeDataBase,
        ''' ConfigurazioneLanleRix and VersioneDataBase. Existing technician nodes are matched by
        ''' SIDTecnico and renamed, not duplicated. Nodes whose technician no longer appears are
        ''' kept.
        ''' </summary>
        Private Sub CaricaTecnici(ByRef NodoPadre As TreeNode)
            Dim OGGETTO As New TreeNode
            Dim NomeServer As String
            Dim NomeDataBase As String
            Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
            Dim VersioneDataBase As System.Version
            ' ValoreDiscesa and ValoreRisalita are reused: first as loop bounds when pruning
            ' nodes, then ValoreDiscesa counts rows for the progress bar and ValoreRisalita drives
            ' the node scan.
            Dim ValoreDiscesa As Long
            Dim ValoreRisalita As Long
            Dim Trovato As Boolean
            Dim NODO As TreeNode
            Dim gbConnessione As System.Data.SqlClient.SqlConnection
            Dim gbCommand As System.Data.SqlClient.SqlCommand
            Dim gbReader As System.Data.SqlClient.SqlDataReader = Nothing
            ' Assigning Nothing to a Boolean gives False, so both error flags start cleared.
            Dim ErroreConnessione As Boolean = Nothing
            Dim ErroreInterrogazione As Boolean = Nothing
            Dim MessaggioErrore As String = Nothing
            Dim SQL As String
            Dim SIDTecnico As System.Guid
            Dim DescrizioneTecnico As String
            Dim NumeroRecord As Long
            Dim ValorizzaProgressBar As Boolean = Nothing
            Dim gbSP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

            ' Set before any query runs, so the parent is marked as opened even if the connection
            ' later fails.
            NodoPadre.Tag.NodoAperto = True
            RaiseEvent MostraCursoreClessidra()
            ' Paired with EndUpdate and MostraCursoreDefault in the Finally block, so every path
            ' through the Try restores the tree and the cursor.
            Albero.BeginUpdate()

            ' Late-bound reads: a Tag without these members fails here at run time, before the Try
            ' is entered.
            NomeServer = CStr(NodoPadre.Tag.NomeServer)
            NomeDataBase = CStr(NodoPadre.Tag.NomeDataBase)
            ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
            VersioneDataBase = DirectCast(NodoPadre.Tag.VersioneDataBase, System.Version)


            '
            ' Controllo se e' gia' stato caricato il nodo TECNICI eliminando
            ' i nodi di accesso negato
            '
            If Not NodoPadre.FirstNode Is Nothing Then
                NODO = NodoPadre.FirstNode
                ' The loop count is fixed from the child indexes before any removal, so each
                ' original child is visited exactly once even though some are removed.
                ValoreRisalita = NodoPadre.LastNode.Index
                For ValoreDiscesa = NodoPadre.FirstNode.Index To ValoreRisalita
                    OGGETTO = NODO
                    ' NODO moves to the next sibling before OGGETTO may be removed, because a
                    ' detached node no longer links to its old siblings. With children A, B
                    ' (denied) and C, B is removed while NODO already points to C.
                    If ValoreDiscesa <> ValoreRisalita Then
                        NODO = NODO.NextNode
                    End If
                    ' Every existing child's Tag must expose TipoNodo. Denied nodes from an
                    ' earlier load are dropped here so that a retry can succeed cleanly.
                    If OGGETTO.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                        OGGETTO.Remove()
                    End If
                Next
            End If
            '
            ' Open connection.
            '
            gbConnessione = New System.Data.SqlClient.SqlConnection(gbSP.StringaConnessione(NomeServer, NomeDataBase))
            Try
            Try
                '
                ' Apro la connessione
                '
                gbConnessione.Open()
            Catch e As Exception
                ' A connection failure skips both queries and leads only to the message box below.
                ErroreConnessione = True
                MessaggioErrore = e.Message
            End Try
            If ErroreConnessione = False Then
                '
                ' Carico il nodo TECNICI
                '
                If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                    ValorizzaProgressBar = True
                    ProgressBarCaricamentoDati_internal.Visible = True
                    SQL = "Select count(*) as NumeroRecord"
                    SQL += " from QueryRentadorTecnici"
                    gbCommand = New System.Data.SqlClient.SqlCommand(SQL, gbConnessione)
                    Try
                        gbReader = gbCommand.ExecuteReader
                    Catch e As Exception
                        ErroreInterrogazione = True
                        MessaggioErrore = e.Message
                    End Try
                    If ErroreInterrogazione = False Then
                        With gbReader
                            If .HasRows = True Then
                                .Read()
                                ' count(*) returns an int, so GetInt32 matches the column type.
                                ' The result becomes the bar's maximum.
                                NumeroRecord = .GetInt32(0)
                                ProgressBarCaricamentoDati_internal.Maximum() = NumeroRecord
                            Else
                                ' An aggregate query always returns one row, so this branch only
                                ' guards against an unexpected empty result.
                                ProgressBarCaricamentoDati_internal.Maximum() = 0
                            End If
                            .Close()
                        End With
                    Else
                        ' If the count query fails, an access-denied node is added and the
                        ' technician query below is skipped, because ErroreInterrogazione stays
                        ' True.
                        OGGETTO = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                        OGGETTO.ForeColor = System.Drawing.Color.Red
                        OGGETTO.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                        OGGETTO.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_TECNICO_VIETATO)
                        OGGETTO.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_TECNICO_VIETATO)
                    End If
                Else
                    ValorizzaProgressBar = False
                    ' Without a progress bar no query has run yet, so the flag is cleared
                    ' explicitly to let the main query proceed.
                    ErroreInterrogazione = False
                End If
                If ErroreInterrogazione = False Then
                    If ValorizzaProgressBar = True Then
                        ValoreDiscesa = 0
                        ProgressBarCaricamentoDati_internal.Value() = ValoreDiscesa
                    End If
                    SQL = "Select SIDTecnico, DescrizioneTecnico"
                    SQL += " from QueryRentadorTecnici"
                    SQL += " order by DescrizioneTecnico"
                    gbCommand = New System.Data.SqlClient.SqlCommand(SQL, gbConnessione)
                    Try
                        gbReader = gbCommand.ExecuteReader
                    Catch e As Exception
                        ErroreInterrogazione = True
                        MessaggioErrore = e.Message
                    End Try
                    If ErroreInterrogazione = False Then
                        With gbReader
                            If .HasRows = True Then
                                Do While .Read = True
                                    If ValorizzaProgressBar = True Then
                                        ValoreDiscesa = ValoreDiscesa + 1
                                        ' The value is capped at the maximum in case rows were
                                        ' added between the two queries. If the count was 10 and
                                        ' 12 rows arrive, the bar stays at 10 for rows 11 and 12.
                                        If ValoreDiscesa <= ProgressBarCaricamentoDati_internal.Maximum() Then
                                            ProgressBarCaricamentoDati_internal.Value() = ValoreDiscesa
                                        End If
                                    End If
                                    ' Column 0 is read as a Guid and column 1 as a string,
                                    ' matching the select order. The description is trimmed before
                                    ' it is used as the node text.
                                    SIDTecnico = .GetGuid(0)
                                    DescrizioneTecnico = Trim(.GetString(1))
                                    NODO = NodoPadre.FirstNode
                                    Trovato = False
                                    ' When the parent has no children, no scan is needed and the
                                    ' node is created directly.
                                    If NodoPadre.FirstNode Is Nothing Then
                                        OGGETTO = NodoPadre.Nodes.Add(DescrizioneTecnico)
                                        OGGETTO.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoTecnico)
                                        OGGETTO.Tag.NomeServer = NomeServer
                                        OGGETTO.Tag.NomeDataBase = NomeDataBase
                                        OGGETTO.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        OGGETTO.Tag.VersioneDataBase = VersioneDataBase
                                        OGGETTO.Tag.SIDTecnico = SIDTecnico
                                        OGGETTO.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_TECNICO)
                                        OGGETTO.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_TECNICO)
                                    Else
                                        ' The bounds are re-read for each row, so nodes appended
                                        ' for earlier rows are included in the scan. The scan does
                                        ' not stop at a match, so if two children share an
                                        ' SIDTecnico the last one becomes OGGETTO.
                                        For ValoreRisalita = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                            ' Every child's Tag must expose SIDTecnico. The Guids
                                            ' are compared by their string form.
                                            If NODO.Tag.SIDTecnico.ToString = SIDTecnico.ToString Then
                                                Trovato = True
                                                OGGETTO = NODO
                                                OGGETTO.Text = DescrizioneTecnico
                                            End If
                                            NODO = NODO.NextNode
                                        Next
                                        ' A new technician is appended after the existing children
                                        ' rather than placed in query order. The Tag is filled
                                        ' before the organisation load, which reads these values
                                        ' back.
                                        If Trovato = False Then
                                            OGGETTO = NodoPadre.Nodes.Add(DescrizioneTecnico)
                                            OGGETTO.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoTecnico)
                                            OGGETTO.Tag.NomeServer = NomeServer
                                            OGGETTO.Tag.NomeDataBase = NomeDataBase
                                            OGGETTO.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            OGGETTO.Tag.VersioneDataBase = VersioneDataBase
                                            OGGETTO.Tag.SIDTecnico = SIDTecnico
                                            OGGETTO.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_TECNICO)
                                            OGGETTO.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_TECNICO)
                                        End If
                                    End If
                                    ' Called for both new and renamed nodes while this reader is
                                    ' still open. The child method uses its own connection, so it
                                    ' does not conflict with the reader open here.
                                    Call CaricaTecniciOrganizzazioniPrimoValore(OGGETTO)
                                Loop
                            End If
                            .Close()
                        End With
                    Else
                        ' If the technician query fails, a single denied node with the
                        ' forbidden-technician icon replaces the expected list.
                        OGGETTO = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                        OGGETTO.ForeColor = System.Drawing.Color.Red
                        OGGETTO.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                        OGGETTO.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_TECNICO_VIETATO)
                        OGGETTO.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_TECNICO_VIETATO)
                    End If
                End If
            Else
                ' The message box is the only report of a connection failure; no node is added in
                ' that case.
                MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
            Finally
                ' The reader is closed again here in case an exception left it open. The progress
                ' bar is hidden only if it was shown.
                If Not gbReader Is Nothing Then gbReader.Close()
                gbConnessione.Close()
                If ValorizzaProgressBar = True Then
                    ProgressBarCaricamentoDati_internal.Visible = False
                End If

                Albero.EndUpdate()
                RaiseEvent MostraCursoreDefault()
            End Try
        End Sub

        ''' <summary>
        ''' Adds to a technician node the first organisation by description that the technician
        ''' belongs to. It takes the connection data from the node's Tag, so the caller must fill
        ''' those fields first.
        ''' </summary>
        Private Sub CaricaTecniciOrganizzazioniPrimoValore(ByRef NodoPadre As TreeNode)
            Dim OGGETTO As New TreeNode
            Dim NomeServer As String
            Dim NomeDataBase As String
            Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
            Dim VersioneDataBase As System.Version
            Dim ValoreRisalita As Integer
            Dim Trovato As Boolean
            Dim NODO As TreeNode
            Dim gbConnessione As System.Data.SqlClient.SqlConnection
            Dim gbCommand As System.Data.SqlClient.SqlCommand
            Dim gbReader As System.Data.SqlClient.SqlDataReader = Nothing
            Dim ErroreConnessione As Boolean = Nothing
            Dim ErroreInterrogazione As Boolean = Nothing
            Dim MessaggioErrore As String = Nothing
            Dim SQL As String
            Dim SIDTecnico As System.Guid
            Dim SIDOrganizzazione As System.Guid
            Dim DescrizioneOrganizzazione As String
            Dim gbSP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

            ' The same late-bound members that CaricaTecnici copied into the technician node's Tag
            ' are read back here.
            NomeServer = CStr(NodoPadre.Tag.NomeServer)
            NomeDataBase = CStr(NodoPadre.Tag.NomeDataBase)
            ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
            VersioneDataBase = DirectCast(NodoPadre.Tag.VersioneDataBase, System.Version)

            '
            ' Open connection.
            '
            gbConnessione = New System.Data.SqlClient.SqlConnection(gbSP.StringaConnessione(NomeServer, NomeDataBase))
            ' A separate connection is opened for each technician node. Loading N technicians
            ' therefore opens N extra connections, one after another.
            Try
            Try
                '
                ' Apro la connessione
                '
                gbConnessione.Open()
            Catch e As Exception
                ErroreConnessione = True
                MessaggioErrore = e.Message
            End Try
            If ErroreConnessione = False Then
                '
                ' select per i componenti della squadra
                '
                SQL = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
                SQL += " QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
                SQL += " Organizzazioni.DescrizioneOrganizzazione as DescrizioneOrganizzazione"
                SQL += " from QueryRentadorTecniciComponenti"
                SQL += " inner join Organizzazioni"
                SQL += "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                SQL += " where SIDTecnico = @SIDTecnico"
                SQL += " order by Organizzazioni.DescrizioneOrganizzazione"
                gbCommand = New System.Data.SqlClient.SqlCommand(SQL, gbConnessione)
                ' SIDTecnico is passed as the Guid's string form, and the where clause restricts
                ' rows to this one technician.
                gbCommand.Parameters.AddWithValue("@SIDTecnico", NodoPadre.Tag.SIDTecnico.ToString)
                Try
                    gbReader = gbCommand.ExecuteReader
                Catch e As Exception
                    ' The error message is not kept here, so a failed query only produces the red
                    ' node below.
                    ErroreInterrogazione = True
                End Try
                If ErroreInterrogazione = False Then
                    With gbReader
                        If .HasRows = True Then
                            ' Only the first row is read, which is the organisation that sorts
                            ' first by description. With no rows, no child is added.
                            .Read()
                            SIDTecnico = .GetGuid(0)
                            SIDOrganizzazione = .GetGuid(1)
                            DescrizioneOrganizzazione = Trim(.GetString(2))
                            ' Column 0 repeats the technician's id. It is stored in the new node's
                            ' Tag together with the organisation id.
                            NODO = NodoPadre.FirstNode
                            Trovato = False
                            If NodoPadre.FirstNode Is Nothing Then
                                OGGETTO = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                OGGETTO.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoTecnicoOrganizzazione)
                                OGGETTO.Tag.NomeServer = NomeServer
                                OGGETTO.Tag.NomeDataBase = NomeDataBase
                                OGGETTO.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                OGGETTO.Tag.VersioneDataBase = VersioneDataBase
                                OGGETTO.Tag.SIDTecnico = SIDTecnico
                                OGGETTO.Tag.SIDOrganizzazione = SIDOrganizzazione
                                OGGETTO.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                OGGETTO.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                            Else
                                ' Children are matched by SIDOrganizzazione and matches are
                                ' renamed. If the first organisation has changed since the last
                                ' load, the old child stays and a second one is appended.
                                For ValoreRisalita = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                    If NODO.Tag.SIDOrganizzazione.ToString = SIDOrganizzazione.ToString Then
                                        Trovato = True
                                        OGGETTO = NODO
                                        OGGETTO.Text = DescrizioneOrganizzazione
                                    End If
                                    NODO = NODO.NextNode
                                Next
                                If Trovato = False Then
                                    OGGETTO = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                    OGGETTO.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoTecnicoOrganizzazione)
                                    OGGETTO.Tag.NomeServer = NomeServer
                                    OGGETTO.Tag.NomeDataBase = NomeDataBase
                                    OGGETTO.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    OGGETTO.Tag.VersioneDataBase = VersioneDataBase
                                    OGGETTO.Tag.SIDTecnico = SIDTecnico
                                    OGGETTO.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    OGGETTO.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    OGGETTO.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                End If
                            End If
                        End If
                        ' The reader is closed here so that the Finally close only acts on an
                        ' exception path.
                        .Close()
                    End With
                Else
                    ' A denied child uses the forbidden-organisation icon and AccessoNegato type,
                    ' so the next CaricaTecnici call does not prune it; only children of the
                    ' parent node are pruned.
                    OGGETTO = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    OGGETTO.ForeColor = System.Drawing.Color.Red
                    OGGETTO.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    OGGETTO.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    OGGETTO.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
            Else
                ' This message appears once for each technician whose connection fails, since each
                ' call opens its own connection.
                MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
            Finally
                ' Runs on every path, including exceptions thrown while building nodes, so the
                ' per-technician connection is not left open.
                If Not gbReader Is Nothing Then gbReader.Close()
                gbConnessione.Close()
            End Try

        End Sub

#End Region

End Class
