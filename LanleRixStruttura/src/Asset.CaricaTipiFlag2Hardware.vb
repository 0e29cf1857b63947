' Fills a tree node with the hardware flag types of one organization, read from the
' TipiFlag2Hardware table on the server and database named in the parent node's Tag.
' CaricaTipiFlag2HardwarePrimoValore fetches only the row whose SID is GUID_SISTEMA.
' CaricaTipiFlag2Hardware fetches every row of the organization ordered by description, clears
' access-denied children first and drives the optional progress bar. Both match each row to
' existing children by SIDFlag2Hardware, renaming a match and adding a child otherwise, so
' repeated calls refresh the tree rather than duplicate entries. A failed query adds a red
' access-denied child, while a failed connection only shows a message box.
Imports System.Data.SqlClient

Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Proprietà"

#End Region

#Region "Eventi"

#End Region

#Region "Function e Sub Private"

#Region "Tipi Flag Hardware"
    ''' <summary>
    ''' Adds or refreshes the single child for the GUID_SISTEMA flag of the parent's organization.
    ''' Unlike CaricaTipiFlag2Hardware it keeps existing access-denied children and sets no
    ''' NodoAperto flag. It also leaves the progress bar, the cursor and the tree's update state
    ''' alone.
    ''' </summary>
    Private Sub CaricaTipiFlag2HardwarePrimoValore(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As New TreeNode
        Dim Server As String
        Dim DataBase As String
        Dim TestoErrore As String
        Dim NumeroDelNodo As Integer
        Dim NodoAggiornato As Boolean
        Dim PrimoNodoDelGruppoUtente As TreeNode
        Dim CfgLanleRix As ConfigurazioneLanleRix
        Dim VerDB As Version
        Dim SIDFlag2Hardware As Guid
        Dim DescrizioneFlag2Hardware As String
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader
        Dim ErroreConnessione As Boolean
        Dim ErroreSql As Boolean
        Dim Sql As String

        ' Tag is typed Object, so these members are resolved at run time, and a Tag lacking any of
        ' them throws before a connection is created.
        Server = NodoPadre.Tag.NomeServer
        DataBase = NodoPadre.Tag.NomeDataBase
        CfgLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VerDB = NodoPadre.Tag.VersioneDataBase

        ' Here the SP helper, built with the control's connection timeout, is used only to produce
        ' the connection string.
        Dim sp As New SP(ConnectionTimeOut_internal)

        '-----------------------------------------------------------------------------------
        'Apro la connessione per prendere i TipiFlag2Hardware
        Connessione = New SqlConnection(sp.StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ' An open failure is recorded instead of thrown, so the user gets the message box at
            ' the end and nothing is added to the tree.
            ErroreConnessione = True
            TestoErrore = ex.Message
        End Try

        If ErroreConnessione = False Then
            ' The Finally of this Try closes the connection however the query ends, including an
            ' exception raised while nodes are built.
            Try

            '-----------------------------------------------------------------------------------
            Sql = "Select SIDFlag2Hardware, DescrizioneFlag2Hardware"
            Sql = Sql & " from TipiFlag2Hardware"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDFlag2Hardware = @SIDFlag2Hardware"
            Comando = New SqlCommand(Sql, Connessione)
            ' Values go in as parameters, not concatenated into the text; the organization SID is
            ' passed in its string form.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDFlag2Hardware", GUID_SISTEMA)
            Try
                ' If the call throws, Lettore stays unassigned, which is why every use of it below
                ' is guarded by ErroreSql.
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreSql = True
                TestoErrore = ex.Message
            End Try

            If ErroreSql = False Then

                With Lettore
                    If .HasRows = True Then
                        ' Only the first row is read; when the query returns nothing, the tree is
                        ' left unchanged and the reader is just closed.
                        .Read()

                        SIDFlag2Hardware = .GetGuid(0)
                        DescrizioneFlag2Hardware = Trim(.GetString(1))
                        ' The query filters on GUID_SISTEMA, so the row read carries that SID and
                        ' its stored description gives way to the localized "not defined" label.
                        If SIDFlag2Hardware = GUID_SISTEMA Then
                            DescrizioneFlag2Hardware = My.Resources.Flag_non_definito
                        End If

                        ' PrimoNodoDelGruppoUtente is the walking pointer for the scan below, and
                        ' NodoAggiornato records whether any child carried the same SID.
                        PrimoNodoDelGruppoUtente = NodoPadre.FirstNode
                        NodoAggiornato = False

                        ' With no children there is nothing to match, so the node is added
                        ' straight away.
                        If NodoPadre.FirstNode Is Nothing Then
                            '-----------------------------------------------------------------------------------
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneFlag2Hardware)
                            ' The child's Tag copies the parent's server, database, configuration,
                            ' version and organization, so it exposes the same late-bound members
                            ' these methods read from a parent. It also carries its own
                            ' SIDFlag2Hardware, which the matching scans compare against.
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag2Hardware)

                            NodoFiglio.Tag.NomeServer = Server
                            NodoFiglio.Tag.NomeDataBase = DataBase
                            NodoFiglio.Tag.ConfigurazioneLanleRix = CfgLanleRix
                            NodoFiglio.Tag.VersioneDataBase = VerDB
                            NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoFiglio.Tag.SIDFlag2Hardware = SIDFlag2Hardware

                            ' IndexOfKey gives -1 when the key is not in the dynamic image list.
                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)

                        Else

                            '-----------------------------------------------------------------------------------
                            For NumeroDelNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                '-----------------------------------------------------------------------------------
                                If PrimoNodoDelGruppoUtente.Tag.SIDFlag2Hardware.ToString = SIDFlag2Hardware.ToString Then
                                    '-----------------------------------------------------------------------------------
                                    NodoAggiornato = True
                                    ' The scan does not stop at a match: every child with this SID
                                    ' is renamed, and NodoFiglio ends on the last one found.
                                    NodoFiglio = PrimoNodoDelGruppoUtente
                                    NodoFiglio.Text = DescrizioneFlag2Hardware
                                End If
                                ' The loop runs once per child, from FirstNode.Index to
                                ' LastNode.Index, walking by NextNode; after the last child the
                                ' pointer becomes Nothing and is not read again.
                                PrimoNodoDelGruppoUtente = PrimoNodoDelGruppoUtente.NextNode
                            Next

                            '-----------------------------------------------------------------------------------
                            If NodoAggiornato = False Then
                                '-----------------------------------------------------------------------------------
                                NodoFiglio = NodoPadre.Nodes.Add(DescrizioneFlag2Hardware)
                                ' Reached only when no child carried this SID; the new node is
                                ' appended after the existing ones, not sorted in.
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag2Hardware)

                                NodoFiglio.Tag.NomeServer = Server
                                NodoFiglio.Tag.NomeDataBase = DataBase
                                NodoFiglio.Tag.ConfigurazioneLanleRix = CfgLanleRix
                                NodoFiglio.Tag.VersioneDataBase = VerDB
                                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoFiglio.Tag.SIDFlag2Hardware = SIDFlag2Hardware

                                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)

                            End If

                        End If
                    End If

                    '-----------------------------------------------------------------------------------
                    .Close()

                End With

            Else
                '-----------------------------------------------------------------------------------
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                ' The access-denied child gets a bare TipoNodo with no connection data or SID.
                ' CaricaTipiFlag2Hardware removes such children at its start, so they do not pile
                ' up there.
                NodoFiglio.ForeColor = Color.Red
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                '-----------------------------------------------------------------------------------

            End If

            '-----------------------------------------------------------------------------------
            Finally
            ' Runs whether the query succeeded, failed, or threw while nodes were being built.
            Connessione.Close()
            End Try

        Else
            ' Reached only when Open failed; TestoErrore holds that exception's message.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & TestoErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Loads every flag type of the parent's organization under the parent node. It first removes
    ''' access-denied nodes, then updates the text of children whose SID is already present and adds
    ''' the rest. The parent's Tag must expose NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase and SIDOrganizzazione, because these members are read late-bound.
    ''' </summary>
    Private Sub CaricaTipiFlag2Hardware(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As New TreeNode
        Dim i As Long
        Dim Server As String
        Dim DataBase As String
        Dim NumeroDelNodo As Long
        Dim Errore As Boolean
        Dim TestoErrore As String
        Dim NodoAggiornato As Boolean
        Dim PrimoNodoDelGruppoUtente As TreeNode
        Dim CfgLanleRix As ConfigurazioneLanleRix
        Dim VerDB As Version
        Dim SIDFlag2Hardware As Guid
        Dim DescrizioneFlag2Hardware As String
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Lettore As SqlDataReader
        Dim ErroreSql As Boolean
        Dim Sql As String
        Dim Contatore As Long
        Dim TotaleRecord As Long
        Dim EseguoProgressBar As Boolean

        ' The parent is marked open before anything is loaded, so the flag stays set even if the
        ' load then fails.
        NodoPadre.Tag.NodoAperto = True

        ' The wait cursor and BeginUpdate are paired with MostraCursoreDefault and EndUpdate in
        ' the Finally below, so every exit path restores them. Moving either call outside the Try
        ' would break that pairing.
        RaiseEvent MostraCursoreClessidra()
        Albero.BeginUpdate()
        Try

        Server = NodoPadre.Tag.NomeServer
        DataBase = NodoPadre.Tag.NomeDataBase
        CfgLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VerDB = NodoPadre.Tag.VersioneDataBase

        Dim sp As New SP(ConnectionTimeOut_internal)

        '-----------------------------------------------------------------------------------
        If Not NodoPadre.FirstNode Is Nothing Then
            '-----------------------------------------------------------------------------------
            PrimoNodoDelGruppoUtente = NodoPadre.FirstNode
            ' The last index is fixed before the loop because removals shrink the collection while
            ' the loop still needs the original count.
            i = NodoPadre.LastNode.Index
            For NumeroDelNodo = NodoPadre.FirstNode.Index To i
                NodoFiglio = PrimoNodoDelGruppoUtente
                If NumeroDelNodo <> i Then
                    ' The pointer moves to the next sibling before the current node may be
                    ' removed, so the walk never depends on a node that is already gone. Example:
                    ' with A (denied), B and C, iteration 0 moves the pointer to B and removes A,
                    ' then iterations 1 and 2 visit B and C. On the last iteration the pointer is
                    ' left as it is.
                    PrimoNodoDelGruppoUtente = PrimoNodoDelGruppoUtente.NextNode
                End If
                ' Only access-denied children are dropped; flag children stay, to be renamed or
                ' kept by the matching below.
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                    NodoFiglio.Remove()
                End If
            Next
        End If

        '-----------------------------------------------------------------------------------
        'Apro la connessione per prendere i TipiFlag2Hardware
        Connessione = New SqlConnection(sp.StringaConnessione(Server, DataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            ' As in the single-value load, an open failure is only recorded here and reported by
            ' the message box at the end.
            Errore = True
            TestoErrore = ex.Message
        End Try

        If Errore = False Then
            '-----------------------------------------------------------------------------------
            '-----------------------------------------------------------------------------------
            'Recupero il numero di tutti i record da elaborare x la progress bar
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ' The progress bar is optional; when the control has none, the count query is
                ' skipped and loading goes on without it.
                EseguoProgressBar = True
                '-----------------------------------------------------------------------------------
                ProgressBarCaricamentoDati_internal.Visible = True
                '-----------------------------------------------------------------------------------
                'Prelevo il numero dei record da elaborare per dare il massimo di valore alla barra
                Sql = "Select count(*) as NumeroRecord"
                Sql = Sql & " from TipiFlag2Hardware"
                Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' The count uses the same organization filter as the main query, so Maximum
                ' reflects the rows about to be read.
                Comando = New SqlCommand(Sql, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Lettore = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreSql = True
                    TestoErrore = ex.Message
                End Try

                If ErroreSql = False Then
                    With Lettore
                        If .HasRows = True Then
                            .Read()
                            '-----------------------------------------------------------------------------------
                            TotaleRecord = .GetInt32(0)
                            ' count(*) comes back as an int, hence GetInt32; for example 12 flag
                            ' types give a bar running from 0 to 12 as rows are read.
                            ProgressBarCaricamentoDati_internal.Maximum = TotaleRecord
                            '-----------------------------------------------------------------------------------

                        Else
                            '-----------------------------------------------------------------------------------
                            'Non ci sono Record
                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If
                        '-----------------------------------------------------------------------------------

                        .Close()
                    End With
                Else
                    '-----------------------------------------------------------------------------------
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' If even the count fails, this child is added and ErroreSql stays True, so
                    ' the main query below is skipped.
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                    '-----------------------------------------------------------------------------------
                End If

            Else
                '-----------------------------------------------------------------------------------
                EseguoProgressBar = False
                ' Without a progress bar no count ran, so the flag is reset here to let the main
                ' query run.
                ErroreSql = False

            End If

            '-----------------------------------------------------------------------------------
            If ErroreSql = False Then

                If EseguoProgressBar = True Then
                    Contatore = 0
                    ' Value restarts at 0 so the bar tracks only the rows of this read.
                    ProgressBarCaricamentoDati_internal.Value = Contatore
                End If
                '-----------------------------------------------------------------------------------
                Sql = "Select SIDFlag2Hardware, DescrizioneFlag2Hardware"
                Sql = Sql & " from TipiFlag2Hardware"
                Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Ordering by description means that on a parent left without children the nodes
                ' appear alphabetically. Children already present keep their places, and new ones
                ' are appended at the end.
                Sql = Sql & " order by DescrizioneFlag2Hardware"
                Comando = New SqlCommand(Sql, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Lettore = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreSql = True
                    TestoErrore = ex.Message
                End Try

                If ErroreSql = False Then

                    With Lettore
                        If .HasRows = True Then
                            While .Read

                                If EseguoProgressBar = True Then
                                    Contatore = Contatore + 1
                                    ' The guard keeps Value within Maximum if more rows arrive
                                    ' than the count reported. For example, with Maximum 3 a
                                    ' fourth row leaves the bar at 3 instead of raising an
                                    ' out-of-range error.
                                    If Contatore <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Contatore
                                    End If
                                End If

                                SIDFlag2Hardware = .GetGuid(0)
                                DescrizioneFlag2Hardware = Trim(.GetString(1))
                                ' Only the GUID_SISTEMA row gets the localized label; every other
                                ' row keeps its trimmed stored description.
                                If SIDFlag2Hardware = GUID_SISTEMA Then
                                    DescrizioneFlag2Hardware = My.Resources.Flag_non_definito
                                End If

                                PrimoNodoDelGruppoUtente = NodoPadre.FirstNode
                                NodoAggiornato = False

                                ' Once the first row has been added the parent has children, so
                                ' every later row in this read goes through the matching scan.
                                If NodoPadre.FirstNode Is Nothing Then

                                    '-----------------------------------------------------------------------------------
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneFlag2Hardware)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag2Hardware)

                                    NodoFiglio.Tag.NomeServer = Server
                                    NodoFiglio.Tag.NomeDataBase = DataBase
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = CfgLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VerDB
                                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio.Tag.SIDFlag2Hardware = SIDFlag2Hardware

                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)

                                Else

                                    '-----------------------------------------------------------------------------------
                                    For NumeroDelNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        '-----------------------------------------------------------------------------------
                                        If PrimoNodoDelGruppoUtente.Tag.SIDFlag2Hardware.ToString = SIDFlag2Hardware.ToString Then
                                            '-----------------------------------------------------------------------------------
                                            NodoAggiornato = True
                                            ' The scan also compares each row with nodes added for
                                            ' earlier rows of this same read, and it continues
                                            ' past a match, so duplicate SIDs all get the new
                                            ' text.
                                            NodoFiglio = PrimoNodoDelGruppoUtente
                                            NodoFiglio.Text = DescrizioneFlag2Hardware
                                        End If
                                        PrimoNodoDelGruppoUtente = PrimoNodoDelGruppoUtente.NextNode
                                    Next

                                    '-----------------------------------------------------------------------------------
                                    If NodoAggiornato = False Then
                                        '-----------------------------------------------------------------------------------
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizioneFlag2Hardware)
                                        ' A row without a matching child is appended in query
                                        ' order after the existing children.
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag2Hardware)

                                        NodoFiglio.Tag.NomeServer = Server
                                        NodoFiglio.Tag.NomeDataBase = DataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = CfgLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VerDB
                                        NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio.Tag.SIDFlag2Hardware = SIDFlag2Hardware

                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)

                                    End If

                                End If
                            End While

                        End If

                        '-----------------------------------------------------------------------------------
                        .Close()

                    End With


                Else
                    '-----------------------------------------------------------------------------------
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' A failed main query adds the same access-denied child, which the cleanup at
                    ' the start of the next call removes.
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                    '-----------------------------------------------------------------------------------
                End If
            End If

        Else
            ' Reached only when Open failed; no count or rows are read, and the Finally still
            ' restores the cursor and the tree.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & TestoErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Connessione is Nothing only if an exception came before it was created, such as a Tag
        ' lacking NomeServer; closing a connection that never opened does nothing.
        If Not Connessione Is Nothing Then
            Connessione.Close()
        End If

        If EseguoProgressBar = True Then
            ' The bar is hidden only when this call made it visible.
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        ' EndUpdate balances the BeginUpdate above, letting the tree repaint once with all the
        ' changes.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

#End Region

#End Region

End Class
