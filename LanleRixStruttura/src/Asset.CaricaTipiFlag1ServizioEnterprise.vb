' Fills a tree node with child nodes for the rows of TipiFlag1ServizioEnterprise that belong to
' the parent's organization, reading connection details late-bound from the parent's Tag.
' CaricaTipiFlag1ServizioEnterprisePrimoValore fetches only the row whose SID equals GUID_SISTEMA.
' CaricaTipiFlag1ServizioEnterprise first drops earlier access-denied children, optionally counts
' rows to size ProgressBarCaricamentoDati_internal, and then reads every row sorted by
' description. Both methods merge into existing children by SID, renaming a match or adding a new
' TipoNodo-tagged node, so a repeated call updates a matching child rather than adding another. A
' connection that will not open gives a message box, and a failing query gives a red access-denied
' child.
#Region "Imports"
Imports LanleRix.Struttura.FunzioniRentador
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.SPDataSetServizi
Imports LanleRix.StoredProcedures.SPDataSetStruttura
Imports System.Data.SqlClient
Imports System.Text

Imports LanleRix.ModuliStampa
Imports LanleRix.IconeHardware

#End Region

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Variabili private e pubbliche "
#End Region

#Region " Eventi privati e/o pubblici "
#End Region

    ''' <summary>
    ''' Adds or refreshes the single child for the GUID_SISTEMA flag row of the parent's
    ''' organization; the reader and connection are closed in the Finally block on every path.
    ''' </summary>
    Private Sub CaricaTipiFlag1ServizioEnterprisePrimoValore(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        Dim NodoAppoggio As TreeNode
        Dim MyIndex As Integer
        Dim NodoGiaEsistente As Boolean
        ' The parent's Tag is read late-bound. It must expose NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione.
        Dim NomeServer As String = CStr(NodoPadre.Tag.NomeServer)
        Dim NomeDataBase As String = CStr(NodoPadre.Tag.NomeDataBase)
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version = NodoPadre.Tag.VersioneDataBase
        ' SP is used here only to build the connection string for NomeServer and NomeDataBase,
        ' with the control's ConnectionTimeOut_internal.
        Dim oSP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim Connessione As New SqlConnection(oSP.StringaConnessione(NomeServer, NomeDataBase))
        Dim Comando As SqlCommand
        Dim RecordLetti As SqlDataReader
        Dim ErroreAccessoNegato As Boolean
        Dim MessaggioErrore As String
        Dim QueryStringSQL As String
        Dim SIDFlag1ServizioEnterprise As Guid
        Dim DescrizioneFlag1ServizioEnterprise As String

        Try
        ' An Open failure is recorded rather than thrown, so the outer If can show the server's
        ' message in a box instead of adding a tree node.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreAccessoNegato = True
            MessaggioErrore = ex.Message
        End Try
        If ErroreAccessoNegato = False Then
            ' Filtering on both organization and SID narrows the result to the GUID_SISTEMA row;
            ' only the first row read is used.
            QueryStringSQL = "Select SIDFlag1ServizioEnterprise, DescrizioneFlag1ServizioEnterprise"
            QueryStringSQL = QueryStringSQL & " from TipiFlag1ServizioEnterprise"
            QueryStringSQL = QueryStringSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            QueryStringSQL = QueryStringSQL & "   and SIDFlag1ServizioEnterprise = @SIDFlag1ServizioEnterprise"

            Comando = New SqlCommand(QueryStringSQL, Connessione)
            ' The organization SID is sent as text; AddWithValue types a String parameter as
            ' NVarChar, leaving SQL Server to convert it for the comparison.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDFlag1ServizioEnterprise", GUID_SISTEMA.ToString)

            ' A query failure reuses ErroreAccessoNegato, which sends control to the access-denied
            ' branch below rather than to the message box.
            Try
                RecordLetti = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreAccessoNegato = True
                MessaggioErrore = ex.Message
            End Try
            If ErroreAccessoNegato = False Then
                With RecordLetti
                    ' With no matching row nothing is added or changed, and the reader is still
                    ' closed.
                    If .HasRows Then
                        .Read()
                        'SIDFlag1ServizioEnterprise
                        SIDFlag1ServizioEnterprise = .GetGuid(0)
                        'DescrizioneFlag1ServizioEnterprise
                        DescrizioneFlag1ServizioEnterprise = Trim(.GetString(1))
                        ' Given the query filter, the row read here is the GUID_SISTEMA row, so it
                        ' is shown with the localized Flag_non_definito text instead of its stored
                        ' description.
                        If SIDFlag1ServizioEnterprise = GUID_SISTEMA Then
                            DescrizioneFlag1ServizioEnterprise = My.Resources.Flag_non_definito
                        End If

                        ' NodoAppoggio walks the children by NextNode, while the For counter only
                        ' bounds the number of steps, from FirstNode.Index to LastNode.Index.
                        NodoAppoggio = NodoPadre.FirstNode
                        NodoGiaEsistente = False
                        ' With no children yet, the node is added directly and the search is
                        ' skipped.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizioneFlag1ServizioEnterprise)
                            ' The new Tag repeats the parent's connection fields and organization
                            ' SID and adds the flag SID, which the merge search compares on later
                            ' calls.
                            Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.TipoFlag1ServizioEnterprise)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase

                            'Ora specifica
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDFlag1ServizioEnterprise = SIDFlag1ServizioEnterprise

                            ' Both icon indexes come from ImageListDinamica by key; IndexOfKey
                            ' returns -1 when the key is missing.
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                        Else
                            For MyIndex = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' SIDs are compared as strings, so every child's Tag must expose
                                ' SIDFlag1ServizioEnterprise late-bound. The loop does not stop at
                                ' a match: with children whose SIDs are A, B, A and a row SID of
                                ' A, both A nodes are renamed and Nodo ends on the last one.
                                If NodoAppoggio.Tag.SIDFlag1ServizioEnterprise.ToString = SIDFlag1ServizioEnterprise.ToString Then
                                    NodoGiaEsistente = True
                                    'aggiorno i parametri
                                    Nodo = NodoAppoggio
                                    Nodo.Text = DescrizioneFlag1ServizioEnterprise
                                End If
                                NodoAppoggio = NodoAppoggio.NextNode
                            Next
                            ' A new node is appended only when no child matched, with the same Tag
                            ' layout as in the empty-parent case.
                            If NodoGiaEsistente = False Then
                                Nodo = NodoPadre.Nodes.Add(DescrizioneFlag1ServizioEnterprise)
                                Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.TipoFlag1ServizioEnterprise)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase

                                'Ora specifica
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDFlag1ServizioEnterprise = SIDFlag1ServizioEnterprise

                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                            End If

                        End If
                    End If
                    ' Closing here releases the reader before the Finally block runs; the second
                    ' Close there finds the reader already closed.
                    .Close()
                End With
            Else
                'Accesso negato
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                ' The access-denied child carries only its TipoNodo kind and no connection fields,
                ' and is drawn in red with the IMMAGINE_FLAG_VIETATO icon;
                ' CaricaTipiFlag1ServizioEnterprise removes such children before it reloads.
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
            End If
        Else
            ' Reached only when Open failed; no node is added, so the parent keeps whatever
            ' children it had.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' Connessione is built before the Try and is never Nothing here; Close on an already
            ' closed connection does not throw.
            If RecordLetti IsNot Nothing Then RecordLetti.Close()
            Connessione.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Loads every flag row of the parent's organization under NodoPadre, merging into existing
    ''' children by SID. NodoAperto is set first, so the parent counts as opened even if loading
    ''' fails.
    ''' </summary>
    Private Sub CaricaTipiFlag1ServizioEnterprise(ByRef NodoPadre As TreeNode)
        Dim Nodo As New TreeNode
        NodoPadre.Tag.NodoAperto = True
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim i As Long
        Dim IndiceUltimoNodo As Long
        Dim IndiceNodo As Long
        Dim NodoGiaEsistente As Boolean
        Dim NodoAppoggio As TreeNode
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim RecordLetti As SqlDataReader
        Dim ErroreAccessoNegato As Boolean
        Dim MessaggioErrore As String
        Dim QueryStringSQL As String
        Dim SIDFlag1ServizioEnterprise As Guid
        Dim DescrizioneFlag1ServizioEnterprise As String
        Dim NumeroRecord As Long
        Dim ProgressBarOperativa As Boolean
        Dim oSP As LanleRix.StoredProcedures.SP

        ' The hourglass event and BeginUpdate happen before the Try; the Finally block undoes both
        ' with EndUpdate and MostraCursoreDefault, so the tree and cursor are restored even when
        ' an exception escapes.
        RaiseEvent MostraCursoreClessidra()

        Albero.BeginUpdate()
        Try

        'Memorizzo le info di connessione
        NomeServer = CStr(NodoPadre.Tag.NomeServer)
        NomeDataBase = CStr(NodoPadre.Tag.NomeDataBase)
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        oSP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' Access-denied children left by a previous failed load are removed first, so a successful
        ' load leaves none behind.
        If NodoPadre.FirstNode IsNot Nothing Then
            'Cancello eventuali NODI ACCESSO NEGATO
            NodoAppoggio = NodoPadre.FirstNode
            IndiceUltimoNodo = NodoPadre.LastNode.Index
            ' IndiceUltimoNodo is fixed before any removal, and NodoAppoggio moves on before
            ' Nodo.Remove, so removing a node does not break the walk. With children A, X
            ' (denied), B: at i=0 the loop takes A and moves to X; at i=1 it takes X, moves to B
            ' and removes X; at i=2 it takes B and does not advance past the last node.
            For i = NodoPadre.FirstNode.Index To IndiceUltimoNodo
                Nodo = NodoAppoggio
                If i <> IndiceUltimoNodo Then
                    NodoAppoggio = NodoAppoggio.NextNode
                End If
                ' Every child's Tag must expose TipoNodo late-bound for this test.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                    Nodo.Remove()
                End If
            Next
        End If

        Connessione = New SqlConnection(oSP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreAccessoNegato = True
            MessaggioErrore = ex.Message
        End Try
        If ErroreAccessoNegato = False Then
            ' The count query runs only when a progress bar is attached; without one,
            ' ProgressBarOperativa stays False and the listing query runs straight away.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ProgressBarOperativa = True
                ProgressBarCaricamentoDati_internal.Visible = True

                QueryStringSQL = "Select count(*) as NumeroRecord"
                QueryStringSQL = QueryStringSQL & " from TipiFlag1ServizioEnterprise"
                QueryStringSQL = QueryStringSQL & " where SIDOrganizzazione = @SIDOrganizzazione"

                Comando = New SqlCommand(QueryStringSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                Try
                    RecordLetti = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreAccessoNegato = True
                    MessaggioErrore = ex.Message
                End Try
                If ErroreAccessoNegato = False Then
                    With RecordLetti
                        If .HasRows Then
                            .Read()
                            'NumeroRecord
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = CInt(NumeroRecord)
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    'Accesso negato
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' A failed count query adds the access-denied child, and because
                    ' ErroreAccessoNegato stays True, the listing query is skipped entirely.
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                End If
            Else
                ProgressBarOperativa = False
                ' Resetting the flag here changes nothing, since it is already False when this
                ' branch is reached.
                ErroreAccessoNegato = False
            End If

            If ErroreAccessoNegato = False Then
                If ProgressBarOperativa = True Then
                    ' The bar restarts at zero, and i, earlier the removal counter, now counts the
                    ' rows read.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = CInt(i)
                End If

                QueryStringSQL = "Select SIDFlag1ServizioEnterprise, DescrizioneFlag1ServizioEnterprise"
                QueryStringSQL = QueryStringSQL & " from TipiFlag1ServizioEnterprise"
                QueryStringSQL = QueryStringSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Sorting by description means newly added children are appended in that order;
                ' children that already matched keep their place and only get new text.
                QueryStringSQL = QueryStringSQL & " order by DescrizioneFlag1ServizioEnterprise"

                Comando = New SqlCommand(QueryStringSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                Try
                    RecordLetti = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreAccessoNegato = True
                    MessaggioErrore = ex.Message
                End Try
                If ErroreAccessoNegato = False Then
                    With RecordLetti
                        If .HasRows Then
                            While (.Read())

                                If ProgressBarOperativa = True Then
                                    i += 1
                                    ' The bound check keeps Value within Maximum when the listing
                                    ' returns more rows than the count saw. For example, with a
                                    ' count of 3 and 4 rows returned, the fourth row leaves Value
                                    ' at 3.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = CInt(i)
                                    End If
                                End If

                                'SIDFlag1ServizioEnterprise
                                SIDFlag1ServizioEnterprise = .GetGuid(0)
                                'DescrizioneFlag1ServizioEnterprise
                                DescrizioneFlag1ServizioEnterprise = Trim(.GetString(1))

                                ' As in CaricaTipiFlag1ServizioEnterprisePrimoValore, the
                                ' GUID_SISTEMA row is shown as Flag_non_definito, so both methods
                                ' give that node the same text.
                                If SIDFlag1ServizioEnterprise = GUID_SISTEMA Then
                                    DescrizioneFlag1ServizioEnterprise = My.Resources.Flag_non_definito
                                End If

                                ' The search restarts from the first child for every row, so
                                ' children added earlier in this same loop are also candidates for
                                ' a match.
                                NodoAppoggio = NodoPadre.FirstNode
                                NodoGiaEsistente = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneFlag1ServizioEnterprise)
                                    Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.TipoFlag1ServizioEnterprise)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase

                                    'Ora specifica
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDFlag1ServizioEnterprise = SIDFlag1ServizioEnterprise

                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                Else
                                    For IndiceNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' There is no Exit For: every child with the same SID
                                        ' string is renamed, and Nodo ends on the last match.
                                        If NodoAppoggio.Tag.SIDFlag1ServizioEnterprise.ToString = SIDFlag1ServizioEnterprise.ToString Then
                                            NodoGiaEsistente = True
                                            'aggiorno i parametri
                                            Nodo = NodoAppoggio
                                            Nodo.Text = DescrizioneFlag1ServizioEnterprise
                                        End If
                                        NodoAppoggio = NodoAppoggio.NextNode
                                    Next
                                    ' A child is appended only when no existing child carries this
                                    ' SID.
                                    If NodoGiaEsistente = False Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneFlag1ServizioEnterprise)
                                        Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.TipoFlag1ServizioEnterprise)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase

                                        'Ora specifica
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDFlag1ServizioEnterprise = SIDFlag1ServizioEnterprise

                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    End If
                                End If
                            End While
                        End If
                        ' An empty result simply closes the reader, leaving existing children
                        ' untouched.
                        .Close()
                    End With
                Else
                    'Accesso negato
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    ' As with the count query, a failed listing query leaves one red access-denied
                    ' child, which the next call removes before reloading.
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                End If
            End If
        Else
            ' Only a failed Open reaches here; the message box replaces any tree change, and the
            ' earlier removal of access-denied children still stands.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' RecordLetti and Connessione are declared without initial values, hence the Nothing
            ' checks before closing.
            If RecordLetti IsNot Nothing Then RecordLetti.Close()
            If Connessione IsNot Nothing Then Connessione.Close()
        ' The bar is hidden only when this call showed it.
        If ProgressBarOperativa = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

End Class
