' Two methods of the Asset user control fill a parent tree node with child nodes for suspension
' types read from the TipiSospensione table. Each method reads server, database, configuration and
' version from the parent's late-bound Tag and opens a SqlConnection from SP.StringaConnessione.
' It then queries the rows for the Tag's SIDOrganizzazione and adds or renames one child per row,
' copying the connection details into the child's TipoNodo Tag. The 250 variant asks for the
' administrative suspension only and reads one row, while the 350 variant also asks for the
' ticket-reopen suspension and loops over every row. A failed Open shows a message box, and a
' failed query adds a red access-denied child.
Imports LanleRix.StoredProcedures.SP



Imports LanleRix.StoredProcedures

Imports LanleRix.ModuliComuni

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Sospensioni"

#Region "3.5.3.07"
    ''' <summary>
    ''' Finds the administrative suspension type of the organisation held in NodoPadre.Tag and adds
    ''' or renames one child node for it. The Tag is late-bound, so it must expose NomeServer,
    ''' NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione, or these reads
    ''' fail at run time.
    ''' </summary>
    Private Sub CaricaTipiSospensione250PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        ' The New TreeNode is never attached to the tree; every path replaces it with the node
        ' returned by Nodes.Add or with a matched child before using it.
        Dim NodoTemp As New System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDB As String
        Dim ConfigurazioneLanleRix As lanlerix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDB As System.Version
        Dim contenitore As Integer
        Dim NodoTrovato As Boolean
        Dim NodoCorrente As TreeNode
        Dim ConnessioneClient As SqlClient.SqlConnection
        Dim ComandoClient As SqlClient.SqlCommand
        Dim LettoreClient As SqlClient.SqlDataReader
        Dim ErroreConnessione, ErroreComando As Boolean
        Dim MessaggioErrore, Query As String
        Dim ProcedureSP As SP

        ' The SP instance is used only to build the connection string, with the control's
        ' ConnectionTimeOut_internal value.
        ProcedureSP = New SP(ConnectionTimeOut_internal)

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDB = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase

        ' The connection is created outside the Try, so only a failing Open sets
        ' ErroreConnessione, which decides between running the query and showing the message box
        ' below.
        ConnessioneClient = New SqlClient.SqlConnection(ProcedureSP.StringaConnessione(NomeServer, NomeDB))
        Try
            ConnessioneClient.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try

        If ErroreConnessione = False Then
            Query = "Select SIDSospensione, DescrizioneSospensione"
            Query = Query & " from TipiSospensione"
            Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The organisation is bound as a parameter, while the suspension id is concatenated
            ' into the text as a quoted GUID string literal.
            Query = Query & "   and SIDSospensione = '" & FunzioniRentador.GUID_SOSPENSIONE_AMMINISTRATIVA.ToString & "'"
            ComandoClient = New SqlClient.SqlCommand(Query, ConnessioneClient)
            ' The value is passed as a string, so AddWithValue sends it as nvarchar and SQL Server
            ' converts it for the comparison.
            ComandoClient.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Try
                LettoreClient = ComandoClient.ExecuteReader
            Catch ex As Exception
                ErroreComando = True
                MessaggioErrore = ex.Message
            End Try
            If ErroreComando = False Then
                With LettoreClient
                    Try
                    ' Only the first row is read. The query pins one SIDSospensione, so any
                    ' further rows would carry the same id.
                    If .HasRows = True Then
                        Dim SIDSospensione As Guid
                        Dim DescrizioneSospensione As String

                        .Read()
                        SIDSospensione = .GetGuid(0)
                        ' GetGuid(0) needs a uniqueidentifier column, and GetString(1) throws on a
                        ' database null. Either exception still passes through the Finally, which
                        ' closes the reader and connection.
                        DescrizioneSospensione = Trim(.GetString(1))

                        ' The query filters on this same GUID, so this test holds for the row
                        ' read, and the localized resource text always replaces the stored
                        ' description.
                        If SIDSospensione = FunzioniRentador.GUID_SOSPENSIONE_AMMINISTRATIVA Then
                            DescrizioneSospensione = My.Resources.Sospensione_amministrativa
                        End If

                        ' Searching the existing children lets a repeated load rename a node
                        ' instead of adding a duplicate.
                        NodoCorrente = NodoPadre.FirstNode
                        NodoTrovato = False

                        If NodoPadre.FirstNode Is Nothing Then
                            NodoTemp = NodoPadre.Nodes.Add(DescrizioneSospensione)
                            ' The child gets its own copy of server, database, configuration and
                            ' version plus its SIDSospensione, so code handling that node can
                            ' reconnect without reading the parent's Tag.
                            NodoTemp.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.LanleRix_Tipo_Sospensione)
                            NodoTemp.Tag.NomeServer = NomeServer
                            NodoTemp.Tag.NomeDataBase = NomeDB
                            NodoTemp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoTemp.Tag.VersioneDataBase = VersioneDB

                            NodoTemp.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoTemp.Tag.SIDSospensione = SIDSospensione

                            ' Both indices come from the same image key; IndexOfKey returns -1 if
                            ' the key is not in the list.
                            NodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                            NodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                        Else
                            ' The counter only bounds the walk while NodoCorrente steps through
                            ' NextNode, visiting each sibling once. Every sibling's Tag must
                            ' expose SIDSospensione at run time. The loop does not stop on a
                            ' match, so every matching child is renamed and NodoTemp ends on the
                            ' last one. Example: children tagged A and B with row SID B: A is
                            ' skipped, B is renamed, and nothing is added.
                            For contenitore = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoCorrente.Tag.SIDSospensione.ToString = SIDSospensione.ToString Then
                                    NodoTrovato = True
                                    NodoTemp = NodoCorrente
                                    NodoTemp.Text = DescrizioneSospensione
                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next
                            ' A child is added only when no sibling carried the returned
                            ' SIDSospensione.
                            If NodoTrovato = False Then
                                NodoTemp = NodoPadre.Nodes.Add(DescrizioneSospensione)
                                NodoTemp.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.LanleRix_Tipo_Sospensione)
                                NodoTemp.Tag.NomeServer = NomeServer
                                NodoTemp.Tag.NomeDataBase = NomeDB
                                NodoTemp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoTemp.Tag.VersioneDataBase = VersioneDB

                                NodoTemp.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoTemp.Tag.SIDSospensione = SIDSospensione

                                NodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                                NodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                            End If
                        End If

                    End If
                    Finally
                    ' The reader and connection are closed whether or not a row was found and even
                    ' if a late-bound call above threw.
                    .Close()
                    ConnessioneClient.Close()
                    End Try
                End With
            Else
                ' A failed query adds a new red child on each call, tagged LanleRix_Accesso_negato
                ' and carrying no server details.
                NodoTemp = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoTemp.ForeColor = System.Drawing.Color.Red
                NodoTemp.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.LanleRix_Accesso_negato)
                NodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                NodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                ' The success path closes the connection in the Finally above; this one runs only
                ' after Open succeeded.
                ConnessioneClient.Close()
            End If
        Else
            ' Only a failed Open reaches here; the tree is left unchanged, and the message
            ' includes the exception text.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If


    End Sub
#End Region

#Region "3.5.3.10"
    ''' <summary>
    ''' Same flow as the 250 variant, but it selects only SIDSospensione for both the administrative
    ''' and ticket-reopen ids. It loops over every returned row, taking each description from
    ''' resources rather than from the table.
    ''' </summary>
    Private Sub CaricaTipiSospensione350PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim NodoTemp As New System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDB As String
        Dim ConfigurazioneLanleRix As lanlerix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDB As System.Version
        Dim contenitore As Integer
        Dim NodoTrovato As Boolean
        Dim NodoCorrente As TreeNode
        Dim ConnessioneClient As SqlClient.SqlConnection
        Dim ComandoClient As SqlClient.SqlCommand
        Dim LettoreClient As SqlClient.SqlDataReader
        Dim ErroreConnessione, ErroreComando As Boolean
        Dim MessaggioErrore, Query As String


        ' Declared outside the loop, DescrizioneSospensione keeps the previous row's text if a row
        ' matches neither branch below. The query's filter returns only the two ids that both
        ' branches handle.
        Dim SIDSospensione As Guid
        Dim DescrizioneSospensione As String
        Dim ProcedureSP As SP

        ProcedureSP = New SP(ConnectionTimeOut_internal)

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDB = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase

        ConnessioneClient = New SqlClient.SqlConnection(ProcedureSP.StringaConnessione(NomeServer, NomeDB))
        Try
            ConnessioneClient.Open()
        Catch ex As Exception
            ErroreConnessione = True
            MessaggioErrore = ex.Message
        End Try

        If ErroreConnessione = False Then
            Query = "Select SIDSospensione"
            Query = Query & " from TipiSospensione"
            Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
            Query = Query & "   and (SIDSospensione = '" & FunzioniRentador.GUID_SOSPENSIONE_AMMINISTRATIVA.ToString & "'"
            Query = Query & "     or SIDSospensione = '" & FunzioniRentador.GUID_SOSPENSIONE_RIAPERTURA_TICKET.ToString & "')"
            ' Sorting uniqueidentifier values follows SQL Server's GUID ordering, so a new parent
            ' receives its children in that order rather than by description.
            Query = Query & " order by SIDSospensione"
            ComandoClient = New SqlClient.SqlCommand(Query, ConnessioneClient)
            ComandoClient.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Try
                LettoreClient = ComandoClient.ExecuteReader
            Catch ex As Exception
                ErroreComando = True
                MessaggioErrore = ex.Message
            End Try
            If ErroreComando = False Then
                With LettoreClient
                    Try
                    If .HasRows = True Then
                        ' Each row repeats the full search over the children, so a child added for
                        ' an earlier row is seen by later rows.
                        Do While .Read = True
                            SIDSospensione = .GetGuid(0)

                            If SIDSospensione = FunzioniRentador.GUID_SOSPENSIONE_AMMINISTRATIVA Then
                                DescrizioneSospensione = My.Resources.Sospensione_amministrativa
                            ElseIf SIDSospensione = FunzioniRentador.GUID_SOSPENSIONE_RIAPERTURA_TICKET Then
                                DescrizioneSospensione = My.Resources.Sospensione_riattivazione_del_ticket
                            End If

                            If SIDSospensione = FunzioniRentador.GUID_SISTEMA Then
                                DescrizioneSospensione = My.Resources.Sospensione_amministrativa
                            End If


                            ' The search state is reset for every row, so a match from the
                            ' previous row cannot carry over.
                            NodoCorrente = NodoPadre.FirstNode
                            NodoTrovato = False

                            If NodoPadre.FirstNode Is Nothing Then
                                NodoTemp = NodoPadre.Nodes.Add(DescrizioneSospensione)
                                NodoTemp.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.LanleRix_Tipo_Sospensione)
                                NodoTemp.Tag.NomeServer = NomeServer
                                NodoTemp.Tag.NomeDataBase = NomeDB
                                NodoTemp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoTemp.Tag.VersioneDataBase = VersioneDB

                                NodoTemp.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoTemp.Tag.SIDSospensione = SIDSospensione

                                NodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                                NodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)

                            Else
                                ' The For bounds are evaluated once per row, before any node is
                                ' added for that row. Example on an empty parent: the first row
                                ' adds child X. The second row, with SID Y, walks the one child,
                                ' finds no match and adds Y.
                                For contenitore = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                    If NodoCorrente.Tag.SIDSospensione.ToString = SIDSospensione.ToString Then
                                        NodoTrovato = True
                                        NodoTemp = NodoCorrente
                                        NodoTemp.Text = DescrizioneSospensione
                                    End If
                                    NodoCorrente = NodoCorrente.NextNode
                                Next
                                ' Without a match the row gets a new child, built exactly as in
                                ' the empty-parent branch above.
                                If NodoTrovato = False Then
                                    NodoTemp = NodoPadre.Nodes.Add(DescrizioneSospensione)
                                    NodoTemp.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.LanleRix_Tipo_Sospensione)
                                    NodoTemp.Tag.NomeServer = NomeServer
                                    NodoTemp.Tag.NomeDataBase = NomeDB
                                    NodoTemp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoTemp.Tag.VersioneDataBase = VersioneDB

                                    NodoTemp.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoTemp.Tag.SIDSospensione = SIDSospensione

                                    NodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                                    NodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE)
                                End If
                            End If
                        Loop
                    End If
                    Finally
                    ' The reader and connection are closed whether or not rows were found and even
                    ' if a late-bound call in the loop threw.
                    .Close()
                    ConnessioneClient.Close()
                    End Try
                End With
            Else
                ' As in the 250 variant, each failed query appends another red access-denied
                ' child.
                NodoTemp = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoTemp.ForeColor = System.Drawing.Color.Red
                NodoTemp.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.LanleRix_Accesso_negato)
                NodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                NodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
                ' The connection is closed here because the query failed and the Finally above was
                ' not reached.
                ConnessioneClient.Close()
            End If
        Else
            ' Only a failed Open reaches here; the tree is left unchanged, and the message
            ' includes the exception text.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub
#End Region

#End Region

End Class
