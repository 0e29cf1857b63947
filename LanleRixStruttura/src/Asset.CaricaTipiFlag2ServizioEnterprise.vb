' Fills a tree node that stands for an organisation with child nodes for rows of the
' TipiFlag2ServizioEnterprise table belonging to that organisation, reading server, database,
' configuration, version and organisation SID late-bound from the parent node's Tag.
' CaricaTipiFlag2ServizioEnterprise loads every row in description order after first dropping
' earlier access-denied children, while CaricaTipiFlag2ServizioEnterprisePrimoValore loads only
' the row whose SID is GUID_SISTEMA. Both merge rather than rebuild: a row whose SID matches an
' existing child renames that child, and any other row becomes a new child whose Tag copies the
' parent's connection context plus the row's SID. A failed connection shows a message box and adds
' no child, and a failed query adds a red ACCESSO_NEGATO child.
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliStampa
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni.FunzioniRentador
Imports LanleRix.Forms.FunzioniRentadorForm
Imports LanleRix.Registry.MicrosoftWin32
Imports LanleRix.StoredProcedures
Imports LanleRix.DBM
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports DormeNix.RemoteMethods
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Loads only the flag type whose SID equals GUID_SISTEMA for the organisation in
    ''' NodoPadre.Tag, and adds it under NodoPadre or renames the child that already holds that
    ''' SID. NodoPadre.Tag is read late-bound, so it must expose NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione.
    ''' </summary>
    Private Sub CaricaTipiFlag2ServizioEnterprisePrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim Nodo As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode
        Dim ConnectionString As String
        ' These reads are late-bound on Tag, so a parent whose Tag lacks one of these members
        ' fails here at run time rather than at compile time.
        Dim NomeServer As String = NodoPadre.Tag.NomeServer
        Dim NomeDataBase As String = NodoPadre.Tag.NomeDataBase
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version = NodoPadre.Tag.VersioneDataBase
        Dim SP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        Dim cn As SqlConnection, cm As SqlCommand, dr As SqlDataReader
        Dim SqlQuery As String
        Dim SIDFlag2ServizioEnterprise As Guid
        Dim DescrizioneFlag2ServizioEnterprise As String
        Dim FlagErrore As Boolean, MessaggioErrore As String
        Dim SuFlag2ServizioEnterprise As Boolean, FlagErroreLetturaTipiCliente As Boolean
        Dim i As Integer
        Dim NodoTemp As System.Windows.Forms.TreeNode
        Dim GiaPresente As Boolean

        ConnectionString = SP.StringaConnessione(NomeServer, NomeDataBase)
        cn = New SqlConnection(ConnectionString)
        FlagErrore = False
        ' Open failures are caught into FlagErrore and MessaggioErrore instead of propagating, so
        ' they end in the message box at the bottom rather than an exception to the caller.
        Try
            cn.Open()
        Catch ex As Exception
            FlagErrore = True
            MessaggioErrore = ex.Message
        End Try
        If Not FlagErrore Then
            ' The Try/Finally only starts once the connection is open, so every path through the
            ' read closes it exactly once.
            Try
            SqlQuery = "Select SIDFlag2ServizioEnterprise, DescrizioneFlag2ServizioEnterprise"
            SqlQuery = SqlQuery & " from TipiFlag2ServizioEnterprise"
            SqlQuery = SqlQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The organisation goes in as a parameter while the GUID_SISTEMA SID is written into
            ' the text as its string form; only the first returned row is used.
            SqlQuery = SqlQuery & "   and SIDFlag2ServizioEnterprise = '" & GUID_SISTEMA.ToString & "'"
            cm = New SqlCommand(SqlQuery, cn)
            cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            FlagErroreLetturaTipiCliente = False
            Try
                ' A failing ExecuteReader sets its own flag, which leads to the access-denied
                ' child below instead of the connection message box.
                dr = cm.ExecuteReader()
            Catch ex As Exception
                FlagErroreLetturaTipiCliente = True
                MessaggioErrore = ex.Message
            End Try
            If Not FlagErroreLetturaTipiCliente Then
                With dr
                    If .HasRows Then
                        .Read()
                        SIDFlag2ServizioEnterprise = .GetGuid(0)
                        DescrizioneFlag2ServizioEnterprise = Trim(.GetString(1))
                        ' Because the where clause already restricts the SID to GUID_SISTEMA, a
                        ' returned row always takes this resource text instead of its stored
                        ' description.
                        If SIDFlag2ServizioEnterprise = GUID_SISTEMA Then DescrizioneFlag2ServizioEnterprise = My.Resources.Flag_non_definito
                        ' NodoTemp walks the siblings from FirstNode, and GiaPresente records
                        ' whether any child already carries this SID.
                        NodoTemp = NodoPadre.FirstNode
                        GiaPresente = False
                        ' With no children there is nothing to match, so the node is added
                        ' directly.
                        If NodoPadre.FirstNode Is Nothing Then
                            SuFlag2ServizioEnterprise = False
                            Nodo = NodoPadre.Nodes.Add(DescrizioneFlag2ServizioEnterprise)
                            ' The new TipoNodo is given the same late-bound members the parent's
                            ' Tag had, so the child carries the parent's server, database and
                            ' organisation along with its own SID.
                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.FlagServizioEnterprise)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            Nodo.Tag.SIDFlag2ServizioEnterprise = SIDFlag2ServizioEnterprise
                            ' The icon index is looked up by key on each call; IndexOfKey returns
                            ' -1 when the key is not in the image list.
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                        Else
                            ' The bounds are fixed when the loop starts and SIDs are compared as
                            ' strings; there is no exit on a match, so every child with this SID
                            ' is renamed and Nodo ends on the last one. Example: children with
                            ' SIDs A, B, C and a row with SID B rename the second child, set
                            ' GiaPresente and add nothing.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoTemp.Tag.SIDFlag2ServizioEnterprise.ToString = SIDFlag2ServizioEnterprise.ToString Then
                                    GiaPresente = True
                                    Nodo = NodoTemp
                                    Nodo.Text = DescrizioneFlag2ServizioEnterprise
                                End If
                                NodoTemp = NodoTemp.NextNode
                            Next
                            ' With no match the child is appended after the existing ones,
                            ' whatever its description.
                            If Not GiaPresente Then
                                Nodo = NodoPadre.Nodes.Add(DescrizioneFlag2ServizioEnterprise)
                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.FlagServizioEnterprise)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                Nodo.Tag.SIDFlag2ServizioEnterprise = SIDFlag2ServizioEnterprise
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                            End If
                        End If
                    End If
                    ' The reader is closed on both the HasRows and the empty path, before Finally
                    ' closes the connection.
                    .Close()
                End With
            Else
                ' On a failed read a red child with the forbidden-flag icon is added; its Tag
                ' holds only the node kind, with none of the connection context that flag children
                ' get.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoVietato)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
            End If
            Finally
            cn.Close()
            End Try
        Else
            ' Only a connection failure reaches here; the server's message is shown and the tree
            ' gets no new child.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Loads every flag type of the organisation in NodoPadre.Tag in description order and merges
    ''' them into NodoPadre's children, marking the parent as opened. Redraw is suspended and the
    ''' hourglass event raised for the whole run; the Finally block closes the connection, hides the
    ''' progress bar if this call showed it, ends the update and restores the cursor, so these pairs
    ''' stay balanced even when an exception escapes.
    ''' </summary>
    Private Sub CaricaTipiFlag2ServizioEnterprise(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim Nodo As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode
        Dim ConnectionString As String
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim i, Posizione, NumeroRecord As Long
        Dim NodoTemp As System.Windows.Forms.TreeNode
        Dim GiaPresente As Boolean
        Dim SP As LanleRix.StoredProcedures.SP
        Dim cn As SqlClient.SqlConnection, cm As SqlClient.SqlCommand, dr As SqlClient.SqlDataReader
        Dim SqlQuery As String
        Dim SIDFlag2ServizioEnterprise As Guid
        Dim DescrizioneFlag2ServizioEnterprise As String
        Dim FlagErrore As Boolean, MessaggioErrore As String
        Dim SuFlag2ServizioEnterprise As Boolean, FlagErroreLetturaTipiCliente As Boolean
        Dim TestCaricamentoBarraTotale As Boolean

        ' The parent counts as opened even if the connection later fails.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()
        Me.Albero.BeginUpdate()
        Try
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SP = New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        ' Posizione is taken before any removal and NodoTemp is moved to the next sibling before
        ' Nodo may be removed, since a removed node no longer links to its siblings; on the last
        ' index there is no sibling to move to. Example: children flag, access-denied, flag: at
        ' the second index NodoTemp moves to the third child, the second is removed, and the third
        ' is still checked.
        If Not NodoPadre.FirstNode Is Nothing Then
            NodoTemp = NodoPadre.FirstNode
            Posizione = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To Posizione
                Nodo = NodoTemp
                If Not i = Posizione Then
                    NodoTemp = NodoTemp.NextNode
                End If
                'Rimozione dell'eventuale nodo "Accesso negato"
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoVietato Then
                    Nodo.Remove()
                End If
            Next
        End If
        ConnectionString = SP.StringaConnessione(NomeServer, NomeDataBase)
        cn = New SqlClient.SqlConnection(ConnectionString)
        FlagErrore = False
        Try
            cn.Open()
        Catch ex As Exception
            FlagErrore = True
            MessaggioErrore = ex.Message
        End Try
        If Not FlagErrore Then
            ' The count query runs only when a progress bar is provided; without one,
            ' TestCaricamentoBarraTotale and the read-error flag are set false so the main query
            ' still runs.
            If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then
                TestCaricamentoBarraTotale = True
                Me.ProgressBarCaricamentoDati_internal.Visible = True
                SqlQuery = "Select count(*) as NumeroRecord"
                SqlQuery = SqlQuery & " from TipiFlag2ServizioEnterprise"
                SqlQuery = SqlQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
                cm = New SqlClient.SqlCommand(SqlQuery, cn)
                cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                FlagErroreLetturaTipiCliente = False
                Try
                    dr = cm.ExecuteReader()
                Catch ex As Exception
                    FlagErroreLetturaTipiCliente = True
                    MessaggioErrore = ex.Message
                End Try
                If Not FlagErroreLetturaTipiCliente Then
                    With dr
                        If .HasRows Then
                            .Read()
                            ' count(*) returns one row even when the organisation has no flag
                            ' types, so Maximum becomes 0 in that case through this branch; the
                            ' Else branch covers a reader with no rows.
                            NumeroRecord = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' When the count query fails the access-denied child is added and the flag
                    ' stays set, so the main query below is skipped.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoVietato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                End If
            Else
                TestCaricamentoBarraTotale = False
                FlagErroreLetturaTipiCliente = False
            End If
            If Not FlagErroreLetturaTipiCliente Then
                If TestCaricamentoBarraTotale Then
                    ' i is reused here as the row counter after the removal loop, so it is reset
                    ' to 0 along with the bar.
                    i = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = i
                End If
                SqlQuery = "Select SIDFlag2ServizioEnterprise, DescrizioneFlag2ServizioEnterprise"
                SqlQuery = SqlQuery & " from TipiFlag2ServizioEnterprise"
                SqlQuery = SqlQuery & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Rows come in description order, so children added on a first load appear sorted,
                ' while children already present keep their positions.
                SqlQuery = SqlQuery & " order by DescrizioneFlag2ServizioEnterprise"
                cm = New SqlClient.SqlCommand(SqlQuery, cn)
                cm.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    dr = cm.ExecuteReader()
                Catch ex As Exception
                    FlagErroreLetturaTipiCliente = True
                    MessaggioErrore = ex.Message
                End Try
                If Not FlagErroreLetturaTipiCliente Then
                    With dr
                        If .HasRows Then
                            Do While .Read()
                                If TestCaricamentoBarraTotale Then
                                    i = i + 1
                                    ' The cap keeps Value within Maximum when the main query
                                    ' returns more rows than the count did; for example with
                                    ' Maximum 3 the fourth row leaves Value at 3, since a larger
                                    ' Value would raise ArgumentOutOfRangeException.
                                    If i <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = i
                                    End If
                                End If
                                SIDFlag2ServizioEnterprise = .GetGuid(0)
                                DescrizioneFlag2ServizioEnterprise = Trim(.GetString(1))
                                ' The GUID_SISTEMA row is shown with the Flag_non_definito
                                ' resource text whatever its stored description.
                                If SIDFlag2ServizioEnterprise = GUID_SISTEMA Then DescrizioneFlag2ServizioEnterprise = My.Resources.Flag_non_definito
                                NodoTemp = NodoPadre.FirstNode
                                GiaPresente = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    SuFlag2ServizioEnterprise = False
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneFlag2ServizioEnterprise)
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.FlagServizioEnterprise)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDFlag2ServizioEnterprise = SIDFlag2ServizioEnterprise
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                Else
                                    ' LastNode.Index is re-read for each row, so children added
                                    ' for earlier rows in this same loop are also compared against
                                    ' later rows.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoTemp.Tag.SIDFlag2ServizioEnterprise.ToString = SIDFlag2ServizioEnterprise.ToString Then
                                            GiaPresente = True
                                            Nodo = NodoTemp
                                            Nodo.Text = DescrizioneFlag2ServizioEnterprise
                                        End If
                                        NodoTemp = NodoTemp.NextNode
                                    Next
                                    If Not GiaPresente Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneFlag2ServizioEnterprise)
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.FlagServizioEnterprise)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDFlag2ServizioEnterprise = SIDFlag2ServizioEnterprise
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    End If
                                End If
                            Loop
                        End If
                        ' Closing the reader here frees the connection before Finally closes it.
                        .Close()
                    End With
                Else
                    ' A failure of the main query yields the same red access-denied child as a
                    ' failed count query.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoVietato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                End If
            End If
        Else
            ' On a connection failure the access-denied children removed above are not restored
            ' and no other child is added.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' The Nothing check covers an exception raised before the connection object was created,
        ' such as a late-bound read of a missing Tag member.
        If Not cn Is Nothing Then cn.Close()
        ' The bar is hidden only when this call showed it, leaving it untouched when no progress
        ' bar was supplied.
        If TestCaricamentoBarraTotale Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        ' EndUpdate and MostraCursoreDefault undo the BeginUpdate and MostraCursoreClessidra made
        ' at the start.
        Me.Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

End Class
