' Fills a tree node with child nodes for the TipiFlag3Hardware rows of the organization stored in
' the parent node's Tag. Both routines read server, database, configuration and version from the
' parent's Tag and open a SqlConnection. They then merge query results into the existing children
' by SIDFlag3Hardware: a matching child is renamed, otherwise a new child is added whose tag
' copies the parent's connection data. CaricaTipiFlag3HardwarePrimoValore merges only the row
' whose SID equals GUID_SISTEMA, while CaricaTipiFlag3Hardware loads every row ordered by
' description, first removing earlier access-denied children and driving the progress bar from a
' count query. A failing query adds a red access-denied child, and a failing connection shows a
' message box instead.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text

Imports LanleRix.StoredProcedures.SP

Imports LanleRix.StoredProcedures.StoredProcedure
Imports LanleRix.IconeHardware.Icone
Imports LanleRix.Forms

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl
#Region " Variabili Locali."
#End Region
#Region " Variabili Pubbliche."

#End Region
#Region " Funzioni e procedure Private."
    ''' <summary>
    ''' Merges into NodoPadre only the system flag row (SIDFlag3Hardware = GUID_SISTEMA) of the
    ''' parent's organization, leaving every other existing child untouched; it does not mark the
    ''' node as opened, touch the progress bar or suspend tree painting.
    ''' </summary>
    Private Sub CaricaTipiFlag3HardwarePrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        Dim TN As New Windows.Forms.TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        'x ciclo
        Dim NodoX As System.Windows.Forms.TreeNode
        Dim NodoTrovato As Boolean

        'definizione parametri connessione
        NomeServer = NodoPadre.Tag.NomeServer
        ' Tag is read late-bound, so the parent's Tag object must expose NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione, or these lines fail at
        ' run time.
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        Dim sp1 As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The connection string is built from the parent's server and database, so each tree
        ' branch can point at its own database.
        Dim m_SQLDati As SqlConnection = New SqlConnection(sp1.StringaConnessione((NomeServer), (NomeDataBase)))
        Dim Errore As Boolean
        Dim MsgError As String
        ' A failed Open is not rethrown: the flag and message are kept and reported through the
        ' message box in the final Else branch.
        Try
            m_SQLDati.Open()
        Catch ex As Exception
            Errore = True
            MsgError = ex.Message
        End Try


        If Errore = False Then
            Dim StringSqlComandoTemp As String
            ' The WHERE clause pins the result to at most one row, the system flag of this
            ' organization; both values are passed as parameters in their string form.
            StringSqlComandoTemp = "Select " & "SIDFlag3Hardware, DescrizioneFlag3Hardware"
            StringSqlComandoTemp = StringSqlComandoTemp & " from TipiFlag3Hardware"
            StringSqlComandoTemp = StringSqlComandoTemp & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringSqlComandoTemp = StringSqlComandoTemp & "   and SIDFlag3Hardware = @SIDFlag3Hardware"

            Dim cmdTemp As New SqlCommand(StringSqlComandoTemp, m_SQLDati)
            cmdTemp.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            cmdTemp.Parameters.AddWithValue("@SIDFlag3Hardware", GUID_SISTEMA.ToString)

            'Preparo l'oggetto DataReader per caricare i Dati
            Dim dataReaderTemp As SqlDataReader
            Dim ErroreDataReader As Boolean
            ' A reader failure is treated as missing permission and produces the access-denied
            ' child below rather than a message box.
            Try
                dataReaderTemp = cmdTemp.ExecuteReader()
            Catch ex As Exception
                ErroreDataReader = True
                MsgError = ex.Message
            End Try


            If ErroreDataReader = False Then
                Try
                With dataReaderTemp

                    ' An empty result adds and changes nothing; the reader and connection are
                    ' still closed by the Finally block.
                    If .HasRows Then

                        'ci spostiamo sul primo record
                        .Read()
                        Dim SIDTipiFlag3HardwareTemp As Guid
                        Dim DescrizioneFlag3Hardware As String
                        SIDTipiFlag3HardwareTemp = .GetGuid(0)
                        ' Only the first row is read; the description is trimmed so that padded
                        ' column values do not show as trailing spaces in the tree.
                        DescrizioneFlag3Hardware = Trim(.GetString(1))
                        'verifichiamo se siamo in presenza del flag hardware di sistema
                        If SIDTipiFlag3HardwareTemp = GUID_SISTEMA Then
                            ' Given the WHERE filter, the returned SID always equals GUID_SISTEMA,
                            ' so the stored description is always replaced by the "flag not
                            ' defined" resource text.
                            DescrizioneFlag3Hardware = My.Resources.Flag_non_definito
                        End If

                        NodoX = NodoPadre.FirstNode
                        NodoTrovato = False
                        ' With no children there is nothing to match, so the node is added
                        ' directly.
                        If NodoPadre.FirstNode Is Nothing Then

                            TN = NodoPadre.Nodes.Add(DescrizioneFlag3Hardware)

                            ' The new child's tag copies the parent's connection fields plus its
                            ' own SID, so it carries everything a later query on this node needs
                            ' without looking back at the parent.
                            TN.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Flag3Hardware)

                            TN.Tag.NomeServer = NomeServer
                            TN.Tag.NomeDataBase = NomeDataBase
                            TN.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            TN.Tag.VersioneDataBase = VersioneDataBase
                            TN.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            TN.Tag.SIDFlag3Hardware = SIDTipiFlag3HardwareTemp

                            TN.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                            TN.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)

                        Else
                            ' Walks every child by following NextNode, using the first and last
                            ' indices only as the loop bounds; e.g. children at indices 0..2 are
                            ' visited three times, in order.
                            For conta As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' Matching compares the GUID text of each child's Tag, so every
                                ' child here must have a Tag exposing SIDFlag3Hardware.
                                If NodoX.Tag.SIDFlag3Hardware.ToString = SIDTipiFlag3HardwareTemp.ToString Then
                                    NodoTrovato = True
                                    TN = NodoX
                                    ' The loop does not stop at a match; an existing node is only
                                    ' relabelled, keeping its tag, icon and any expanded children.
                                    TN.Text = DescrizioneFlag3Hardware
                                End If
                                NodoX = NodoX.NextNode
                            Next
                            ' A new child is appended only when no existing child carries this
                            ' SID, so repeated calls do not duplicate the system flag node.
                            If NodoTrovato = False Then

                                TN = NodoPadre.Nodes.Add(DescrizioneFlag3Hardware)

                                TN.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Flag3Hardware)

                                TN.Tag.NomeServer = NomeServer
                                TN.Tag.NomeDataBase = NomeDataBase
                                TN.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                TN.Tag.VersioneDataBase = VersioneDataBase
                                TN.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                TN.Tag.SIDFlag3Hardware = SIDTipiFlag3HardwareTemp
                                TN.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                                TN.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)

                            End If

                        End If

                    End If


                    .Close()

                End With
                Finally
                    ' The Finally block closes the reader and the connection even if building the
                    ' nodes throws.
                    dataReaderTemp.Close()
                    m_SQLDati.Close()
                End Try


            Else
                ' The access-denied child is red, has the forbidden-flag icon and an AccessoNegato
                ' tag, which CaricaTipiFlag3Hardware removes on its next run.
                TN = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                TN.ForeColor = Drawing.Color.Red
                TN.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                TN.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                TN.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                m_SQLDati.Close()
            End If

        Else
            Dim MsgErroreAccessoAlDataBase As String
            ' The database's own exception message is appended to the localized prefix so the user
            ' sees the actual cause.
            MsgErroreAccessoAlDataBase = My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MsgError
            MsgBox(MsgErroreAccessoAlDataBase, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If


    End Sub
    ''' <summary>
    ''' Procedura che provvede a caricare TipiFlag3Hardware all'interno del <strong>TreeView</strong>
    ''' </summary>
    ''' <param name="NodoPadre">Il nodo padre al quale verranno 
    ''' aggiunti i <strong>TipiFlag3Hardware</strong>.
    ''' </param>
    Private Sub CaricaTipiFlag3Hardware(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        ' Reloads all flag types of the parent's organization under NodoPadre, marking the node as
        ' opened and showing the hourglass cursor and progress bar while it works.
        Dim TN As New Windows.Forms.TreeNode

        ' Set before any query runs, so the node counts as opened even when the connection or a
        ' query fails.
        NodoPadre.Tag.NodoAperto = True

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        'x ciclo
        Dim NodoX As System.Windows.Forms.TreeNode
        Dim Conta As Int64
        Dim Max As Int64
        Dim NodoTrovato As Boolean
        Dim CaricaProgressBar As Boolean

        ' The cursor event, BeginUpdate and the Try opened here are paired with the Finally at the
        ' end, which restores the cursor and repaints the tree on every exit path.
        RaiseEvent MostraCursoreClessidra()
        Albero.BeginUpdate()
        Try

        'definizione parametri connessione
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        Dim sp1 As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        'Cancello eventuali nodi inseriti precedentemente
        If Not (NodoPadre.FirstNode Is Nothing) Then
            ' Removes access-denied children left by an earlier failed load, so a successful
            ' reload does not show stale error nodes.
            NodoX = NodoPadre.FirstNode

            Dim conta1 As Int64 = NodoPadre.FirstNode.Index
            Dim max1 As Int64 = NodoPadre.LastNode.Index
            For conta1 = conta1 To max1
                TN = NodoX
                ' The next sibling is taken before TN may be removed, because a removed node no
                ' longer leads to its siblings; on the last index there is no sibling, so no
                ' advance is made.
                If conta1 <> max1 Then NodoX = NodoX.NextNode
                ' E.g. children at 0..2 with index 1 access-denied: when conta1 = 1, NodoX already
                ' points to index 2, so that node is still checked after the removal.
                If TN.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato Then
                    TN.Remove()
                End If
            Next

        End If


        ' Opened after the cleanup, so a connection failure still leaves the tree free of old
        ' access-denied nodes.
        Dim m_SQLDati As SqlConnection = New SqlConnection(sp1.StringaConnessione((NomeServer), (NomeDataBase)))
        Dim Errore As Boolean
        Dim MsgError As String
        Try
            m_SQLDati.Open()
        Catch ex As Exception
            Errore = True
            MsgError = ex.Message
        End Try


        If Errore = False Then
            Dim ErroreDataReader As Boolean

            ' The progress bar is optional; when it is absent the count query is skipped and the
            ' load continues as if the count had succeeded.
            If Not (ProgressBarCaricamentoDati_internal Is Nothing) Then
                CaricaProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                'Uso l'oggetto comando per eseguire la SELECT SQL 
                'e caricare i dati nell'oggetto DataReader"

                Dim StringSqlComandoTemp As String
                ' The count uses the same organization filter as the data query, so the bar's
                ' maximum matches the number of rows that will be read.
                StringSqlComandoTemp = "Select " & "count(*) as NumeroRecord"
                StringSqlComandoTemp = StringSqlComandoTemp & " from TipiFlag3Hardware"
                StringSqlComandoTemp = StringSqlComandoTemp & " where SIDOrganizzazione = @SIDOrganizzazione"

                Dim cmdTemp As New SqlCommand(StringSqlComandoTemp, m_SQLDati)
                cmdTemp.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                'Preparo l'oggetto DataReader per caricare i Dati
                Dim dataReaderTemp As SqlDataReader
                Try
                    dataReaderTemp = cmdTemp.ExecuteReader()
                Catch ex As Exception
                    ErroreDataReader = True
                    MsgError = ex.Message
                End Try


                If ErroreDataReader = False Then
                    With dataReaderTemp

                        If .HasRows Then
                            'ci spostiamo sul primo record
                            .Read()

                            ' count(*) returns an int, read with GetInt32; e.g. 12 rows give
                            ' Maximum = 12.
                            Max = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = Max

                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        .Close()

                    End With

                Else
                    ' A failing count query stops the load: the access-denied child is added and
                    ' the main query is never run.
                    TN = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    TN.ForeColor = Drawing.Color.Red
                    TN.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                    TN.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                    TN.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                End If

            Else
                CaricaProgressBar = False
                ' Cleared explicitly so the main query runs when there is no progress bar to fill.
                ErroreDataReader = False
            End If

            If ErroreDataReader = False Then

                If CaricaProgressBar = True Then
                    'iniziamo caricando la progress bar
                    Conta = 0
                    ' The bar is reset to zero before the rows are read, so a previous load's
                    ' position is not shown.
                    ProgressBarCaricamentoDati_internal.Value = Conta

                End If

                Dim StringSqlComandoTemp As String
                StringSqlComandoTemp = "Select " & "SIDFlag3Hardware, DescrizioneFlag3Hardware"
                StringSqlComandoTemp = StringSqlComandoTemp & " from TipiFlag3Hardware"
                StringSqlComandoTemp = StringSqlComandoTemp & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' Ordering by description adds new children alphabetically; existing children keep
                ' their position and are only relabelled.
                StringSqlComandoTemp = StringSqlComandoTemp & " order by DescrizioneFlag3Hardware"

                'Uso l'oggetto comando per eseguire la SELECT SQL 
                'e caricare i dati nell'oggetto DataReader"

                Dim cmdTemp As New SqlCommand(StringSqlComandoTemp, m_SQLDati)
                cmdTemp.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                'Preparo l'oggetto DataReader per caricare i Dati
                Dim dataReaderTemp As SqlDataReader
                ' Failure of the data query follows the same rule as the count query: an
                ' access-denied child, no message box.
                Try
                    dataReaderTemp = cmdTemp.ExecuteReader()
                Catch ex As Exception
                    ErroreDataReader = True
                    MsgError = ex.Message
                End Try


                If ErroreDataReader = False Then
                    Try
                    With dataReaderTemp

                        If .HasRows Then


                            Do While .Read

                                If CaricaProgressBar = True Then
                                    Conta = Conta + 1
                                    ' Guards against more rows being read than the count reported;
                                    ' e.g. with Maximum = 12 a thirteenth row leaves Value at 12
                                    ' instead of going past the maximum.
                                    If Conta <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Conta
                                    End If
                                End If

                                Dim SIDTipiFlag3HardwareTemp As Guid
                                Dim DescrizioneFlag3Hardware As String
                                SIDTipiFlag3HardwareTemp = .GetGuid(0)
                                DescrizioneFlag3Hardware = Trim(.GetString(1))
                                'verifichiamo se siamo in presenza del flag hardware di sistema
                                If SIDTipiFlag3HardwareTemp = GUID_SISTEMA Then
                                    ' Only the system flag row gets the localized "flag not
                                    ' defined" label; other rows keep their trimmed description.
                                    DescrizioneFlag3Hardware = My.Resources.Flag_non_definito
                                End If

                                ' Each row restarts the scan from the first child, so children
                                ' added for earlier rows in this same loop are also candidates for
                                ' a match.
                                NodoX = NodoPadre.FirstNode
                                NodoTrovato = False
                                If NodoPadre.FirstNode Is Nothing Then

                                    TN = NodoPadre.Nodes.Add(DescrizioneFlag3Hardware)

                                    TN.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Flag3Hardware)

                                    TN.Tag.NomeServer = NomeServer
                                    TN.Tag.NomeDataBase = NomeDataBase
                                    TN.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    TN.Tag.VersioneDataBase = VersioneDataBase
                                    TN.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    TN.Tag.SIDFlag3Hardware = SIDTipiFlag3HardwareTemp

                                    TN.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                                    TN.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)

                                Else
                                    ' Same match-by-SID merge as in
                                    ' CaricaTipiFlag3HardwarePrimoValore: a child with this SID is
                                    ' relabelled, otherwise one is appended, so reloading does not
                                    ' duplicate nodes.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        If NodoX.Tag.SIDFlag3Hardware.ToString = SIDTipiFlag3HardwareTemp.ToString Then
                                            NodoTrovato = True
                                            TN = NodoX
                                            TN.Text = DescrizioneFlag3Hardware
                                        End If
                                        NodoX = NodoX.NextNode
                                    Next
                                    ' Children whose SID no longer comes back from the query are
                                    ' not removed by this merge.
                                    If NodoTrovato = False Then

                                        TN = NodoPadre.Nodes.Add(DescrizioneFlag3Hardware)

                                        TN.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Flag3Hardware)

                                        TN.Tag.NomeServer = NomeServer
                                        TN.Tag.NomeDataBase = NomeDataBase
                                        TN.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        TN.Tag.VersioneDataBase = VersioneDataBase
                                        TN.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        TN.Tag.SIDFlag3Hardware = SIDTipiFlag3HardwareTemp
                                        TN.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)
                                        TN.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE)

                                    End If

                                End If
                            Loop


                        End If

                        .Close()

                    End With
                    Finally
                        ' Closes the reader and connection even if building the nodes throws.
                        dataReaderTemp.Close()
                        m_SQLDati.Close()
                    End Try

                Else
                    TN = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    TN.ForeColor = Drawing.Color.Red
                    TN.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                    TN.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                    TN.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE_VIETATO)
                End If

            End If

            ' Reached on both success and failure paths after the connection opened, so it is
            ' closed whichever query failed.
            m_SQLDati.Close()

        Else
            Dim MsgErroreAccessoAlDataBase As String
            ' The database's own exception message is appended to the localized prefix so the user
            ' sees the actual cause.
            MsgErroreAccessoAlDataBase = My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MsgError
            MsgBox(MsgErroreAccessoAlDataBase, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' The bar is hidden only when this call showed it; if no progress bar exists there is
        ' nothing to hide.
        If CaricaProgressBar = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        ' Ends the BeginUpdate started above even when an exception escapes, so the tree is not
        ' left with painting suspended.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try


    End Sub
#End Region
End Class
