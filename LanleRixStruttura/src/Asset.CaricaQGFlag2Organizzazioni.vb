' Builds the tree branch that lists the organizations linked to a QGFlag2 id, and under each
' organization its flags. CaricaQGFlag2Organizzazioni reads the connection context and the QGFlag2
' id from the parent node's late-bound Tag. It optionally counts the rows to size the progress
' bar, then adds or renames one child per organization. For each organization it calls either
' CaricaQGFlag2OrganizzazioniFlag, when the node is expanded, or
' CaricaQGFlag2OrganizzazioniFlagPrimoValore, which opens its own connection and adds or updates
' only the first flag row. A query failure adds a red access-denied child, while a connection
' failure only shows a message box.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports LanleRix.Forms
Imports System.Drawing.Design
Imports System.ServiceProcess
Imports System.Net.Sockets
Imports Microsoft.Win32
Imports System.Text

Imports System.Security.AccessControl
Imports LanleRix.ImageControls
Imports DormeNix
Imports BrariDex.Wrapper.ProxyObjects
Imports LanleRixCon.Wrapper

Imports LanleRix.DBM
Imports LanleRix.Wizards

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " METODI ORGANIZZAZIONI "

    ''' <summary>
    ''' Expects NodoPadre.Tag to expose NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase and SIDQGFlag2. Tag is accessed late-bound, so a missing member fails only
    ''' at run time. Existing children are kept and updated in place rather than cleared.
    ''' </summary>
    Private Sub CaricaQGFlag2Organizzazioni(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        Dim nodoAux As New System.Windows.Forms.TreeNode()

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version

        Dim i As Int64
        Dim indiceNodo As Int64
        Dim ultimoIndice As Int64
        Dim letto As Boolean
        Dim nodoInEsame As System.Windows.Forms.TreeNode
        Dim ConProgressBar As Boolean
        Dim MessaggioErrore As String
        ' The SP helper is used only to build the connection string, with the control's configured
        ' connection timeout.
        Dim ObjSP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        ' Starts as Nothing so the Finally block can tell whether the connection was ever created
        ' before closing it.
        Dim Connessione As SqlClient.SqlConnection = Nothing

        ' The node is flagged as opened before any database work, so it stays flagged even when
        ' the connection or a query fails.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()

        ' BeginUpdate and the hourglass cursor are undone in the Finally block, so they are reset
        ' even if an exception escapes.
        Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Removes access-denied children left by an earlier load, so repeated loads do not pile
        ' them up and the later matching loop only meets organization nodes.
        If Not NodoPadre.FirstNode Is Nothing Then
            nodoInEsame = NodoPadre.FirstNode
            ' The last index is taken once, before removals. The walk follows NextNode rather than
            ' the index, so removing a node does not skip its sibling.
            ultimoIndice = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To ultimoIndice
                nodoAux = nodoInEsame
                ' The pointer is moved on before nodoAux can be removed. On the last child it is
                ' not advanced, which avoids stepping to Nothing.
                If i <> ultimoIndice Then
                    nodoInEsame = nodoInEsame.NextNode
                End If
                If nodoAux.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato Then
                    nodoAux.Remove()
                End If
            Next i
        End If

        Connessione = New SqlClient.SqlConnection(ObjSP.StringaConnessione(NomeServer, NomeDataBase))

        Dim ErroreDiConnessione As Boolean
        Dim EccezioneConnessione As Exception
        ' A failed Open is caught and recorded instead of thrown; the saved message is shown to
        ' the user further down.
        Try
            Connessione.Open()
        Catch EccezioneConnessione
            ErroreDiConnessione = True
            MessaggioErrore = EccezioneConnessione.Message
        End Try

        If ErroreDiConnessione = False Then
            Dim CommandSQL As String
            Dim NumeroRecord As Int64


            Dim Record As SqlClient.SqlDataReader = Nothing
            Dim errore As Boolean
            Dim EccezioneComando As Exception

            ' The count uses DISTINCT organization ids, while the main query below can return one
            ' row per component. For example, a count of 3 with 5 rows read leaves the bar full
            ' from the third row on.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ConProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                CommandSQL = "select count(*) as NumeroRecord "
                CommandSQL = CommandSQL & " from (select distinct QueryRentadorQGFlag2Componenti.SIDOrganizzazione as NumeroRecord"
                CommandSQL = CommandSQL & "         from QueryRentadorQGFlag2Componenti"
                CommandSQL = CommandSQL & "         inner join Organizzazioni"
                CommandSQL = CommandSQL & "           on QueryRentadorQGFlag2Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                CommandSQL = CommandSQL & "         where SIDQGFlag2 = @SIDQGFlag2) as TabellaFinta"
                Dim CommandoSQL As New SqlClient.SqlCommand(CommandSQL, Connessione)
                ' The Guid is passed as its string form and left to SQL Server to convert for the
                ' comparison.
                CommandoSQL.Parameters.AddWithValue("@SIDQGFlag2", NodoPadre.Tag.SIDQGFlag2.ToString)
                Try
                    Record = CommandoSQL.ExecuteReader()
                Catch EccezioneComando
                    errore = True
                    MessaggioErrore = EccezioneComando.Message
                End Try

                If errore = False Then
                    With Record
                        If .HasRows Then
                            .Read()
                            ' count(*) comes back as a 32-bit int, hence GetInt32 rather than the
                            ' Int64 the variable could hold.
                            NumeroRecord = .GetInt32(0)

                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            'impostazione placebo
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the next command runs on the same
                        ' connection.
                        .Close()
                    End With
                Else
                    ' If the count query fails, errore stays True. A single red access-denied
                    ' child is added, and the main query is skipped.
                    nodoAux = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    nodoAux.ForeColor = System.Drawing.Color.Red
                    nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                    nodoAux.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    nodoAux.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
            Else
                ' Without a progress bar no count is run, so errore is cleared to let the main
                ' query proceed.
                ConProgressBar = False
                errore = False
            End If

            If errore = False Then
                If ConProgressBar = True Then
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If

                ' Rows come sorted by description. Only newly added nodes follow that order; nodes
                ' kept from a previous load keep their position.
                CommandSQL = "Select QueryRentadorQGFlag2Componenti.SIDQGFlag2 as SIDQGFlag2,"
                CommandSQL = CommandSQL & " QueryRentadorQGFlag2Componenti.SIDOrganizzazione as SIDOrganizzazione,"
                CommandSQL = CommandSQL & " Organizzazioni.DescrizioneOrganizzazione as DescrizioneOrganizzazione"
                CommandSQL = CommandSQL & " from QueryRentadorQGFlag2Componenti"
                CommandSQL = CommandSQL & " inner join Organizzazioni"
                CommandSQL = CommandSQL & "   on QueryRentadorQGFlag2Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                CommandSQL = CommandSQL & " where SIDQGFlag2 = @SIDQGFlag2"
                CommandSQL = CommandSQL & " order by Organizzazioni.DescrizioneOrganizzazione"
                Dim CommandoSQL As New SqlClient.SqlCommand(CommandSQL, Connessione)
                CommandoSQL.Parameters.AddWithValue("@SIDQGFlag2", NodoPadre.Tag.SIDQGFlag2.ToString)
                Try
                    Record = CommandoSQL.ExecuteReader()
                Catch EccezioneComando
                    errore = True
                    MessaggioErrore = EccezioneComando.Message
                End Try

                If errore = False Then
                    Dim SIDQGFlag2 As Guid
                    Dim SIDOrganizzazione As Guid
                    Dim DescrizioneOrganizzazione As String
                    With Record
                        If .HasRows Then
                            ' Each row is matched against the current children. Because the query
                            ' is not distinct, an organization with several rows matches the node
                            ' created by its first row and ends up as one node.
                            Do While .Read
                                If ConProgressBar = True Then
                                    i = i + 1
                                    ' The guard keeps Value within Maximum when more rows arrive
                                    ' than the distinct count predicted.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = i
                                End If
                                SIDQGFlag2 = .GetGuid(0)
                                SIDOrganizzazione = .GetGuid(1)
                                ' Descriptions are trimmed so padded column values do not show
                                ' trailing spaces in the tree.
                                DescrizioneOrganizzazione = Trim(.GetString(2))

                                nodoInEsame = NodoPadre.FirstNode
                                letto = False

                                ' With no children yet there is nothing to match, so the
                                ' organization node is added directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    nodoAux = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                    nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Organizzazione)
                                    nodoAux.Tag.NomeServer = NomeServer
                                    nodoAux.Tag.NomeDataBase = NomeDataBase
                                    nodoAux.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    nodoAux.Tag.VersioneDataBase = VersioneDataBase
                                    nodoAux.Tag.SIDQGFlag2 = SIDQGFlag2
                                    nodoAux.Tag.SIDOrganizzazione = SIDOrganizzazione

                                    nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                                Else
                                    ' The index range only counts the children; the actual walk
                                    ' follows NextNode. If two children share the id, nodoAux ends
                                    ' on the last one, and every match is renamed.
                                    For indiceNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        'find
                                        If nodoInEsame.Tag.SIDOrganizzazione.ToString = SIDOrganizzazione.ToString Then
                                            letto = True
                                            nodoAux = nodoInEsame
                                            nodoAux.Text = DescrizioneOrganizzazione
                                        End If
                                        nodoInEsame = nodoInEsame.NextNode
                                    Next

                                    ' The new node copies the connection context and both ids into
                                    ' its Tag. Later loads under it can then open their own
                                    ' connection without reading the parent.
                                    If letto = False Then
                                        nodoAux = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                        nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Organizzazione)
                                        nodoAux.Tag.NomeServer = NomeServer
                                        nodoAux.Tag.NomeDataBase = NomeDataBase
                                        nodoAux.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        nodoAux.Tag.VersioneDataBase = VersioneDataBase
                                        nodoAux.Tag.SIDQGFlag2 = SIDQGFlag2
                                        nodoAux.Tag.SIDOrganizzazione = SIDOrganizzazione

                                        nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                        nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    End If
                                End If
                                ' An expanded node gets its full flag list. A collapsed one gets
                                ' at most its first flag, which is enough for TreeView to show the
                                ' expand mark. Each call opens a separate connection, so the
                                ' reader still open here is not disturbed.
                                If nodoAux.IsExpanded = True Then
                                    Call CaricaQGFlag2OrganizzazioniFlag(nodoAux)
                                Else
                                    Call CaricaQGFlag2OrganizzazioniFlagPrimoValore(nodoAux)
                                End If
                            Loop
                        End If
                        ' Closing the reader frees the connection before the Finally block closes
                        ' it.
                        .Close()
                    End With
                Else
                    ' A failure of the main query also yields one red access-denied child; it is
                    ' removed by the cleanup at the start of the next load.
                    nodoAux = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    nodoAux.ForeColor = System.Drawing.Color.Red
                    nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                    nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
            End If
        Else
            ' Connection errors produce no tree node, only a message box carrying the driver's
            ' message text.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Cleanup runs on success, handled failure or unhandled exception. It closes the
        ' connection, hides the bar only if it was shown, ends the batch update and restores the
        ' cursor.
        If Not Connessione Is Nothing Then
            Connessione.Close()
        End If

        If ConProgressBar = True Then ProgressBarCaricamentoDati_internal.Visible = False

        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub


    ''' <summary>
    ''' Expects NodoPadre.Tag to carry the connection context plus SIDQGFlag2 and SIDOrganizzazione.
    ''' It adds or renames at most one flag child, the alphabetically first one. No progress bar,
    ''' batch update or cursor change is used here.
    ''' </summary>
    Private Sub CaricaQGFlag2OrganizzazioniFlagPrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)

        Dim nodoAux As New System.Windows.Forms.TreeNode()

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version

        Dim i As Integer
        Dim letto As Boolean
        Dim nodoInEsame As System.Windows.Forms.TreeNode
        Dim MessaggioErrore As String


        ' Each call builds its own helper and connection, so calls made from the outer loop do not
        ' share the caller's open reader.
        Dim ObjSP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase


        'apertura della connessione 

        Dim Connessione As New SqlClient.SqlConnection(ObjSP.StringaConnessione(NomeServer, NomeDataBase))

        ' A failed Open is recorded rather than thrown. The Try/Finally below starts only after a
        ' successful Open, so Close is never reached for a connection that did not open.
        Dim ErroreDiConnessione As Boolean
        Dim EccezioneConnessione As Exception
        Try
            Connessione.Open()
        Catch EccezioneConnessione
            ErroreDiConnessione = True
            MessaggioErrore = EccezioneConnessione.Message
        End Try

        If ErroreDiConnessione = False Then
            Try
            Dim CommandSQL As String


            Dim Record As SqlClient.SqlDataReader = Nothing
            Dim errore As Boolean
            Dim EccezioneComando As Exception


            ' TipiFlag2 is joined on both organization and flag id, so a flag id resolves only
            ' within its own organization. Sorting by description makes the first row the
            ' alphabetically first flag.
            CommandSQL = "Select QueryRentadorQGFlag2Componenti.SIDQGFlag2 as SIDQGFlag2,"
            CommandSQL = CommandSQL & " QueryRentadorQGFlag2Componenti.SIDOrganizzazione as SIDOrganizzazione,"
            CommandSQL = CommandSQL & " QueryRentadorQGFlag2Componenti.SIDFlag2 as SIDFlag2,"
            CommandSQL = CommandSQL & " TipiFlag2.DescrizioneFlag2 as DescrizioneFlag2"
            CommandSQL = CommandSQL & " from QueryRentadorQGFlag2Componenti"
            CommandSQL = CommandSQL & " inner join Organizzazioni"
            CommandSQL = CommandSQL & "   on QueryRentadorQGFlag2Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            CommandSQL = CommandSQL & " inner join TipiFlag2"
            CommandSQL = CommandSQL & "   on (QueryRentadorQGFlag2Componenti.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
            CommandSQL = CommandSQL & "   and QueryRentadorQGFlag2Componenti.SIDFlag2 = TipiFlag2.SIDFlag2)"
            CommandSQL = CommandSQL & " where QueryRentadorQGFlag2Componenti.SIDQGFlag2 = @SIDQGFlag2"
            CommandSQL = CommandSQL & "   and QueryRentadorQGFlag2Componenti.SIDOrganizzazione = @SIDOrganizzazione"
            CommandSQL = CommandSQL & " order by TipiFlag2.DescrizioneFlag2"
            Dim CommandoSQL As New SqlClient.SqlCommand(CommandSQL, Connessione)
            ' Both filters are passed as Guid strings, narrowing the rows to this organization
            ' under this QGFlag2.
            CommandoSQL.Parameters.AddWithValue("@SIDQGFlag2", NodoPadre.Tag.SIDQGFlag2.ToString)
            CommandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Try
                Record = CommandoSQL.ExecuteReader()
            Catch EccezioneComando
                errore = True
                MessaggioErrore = EccezioneComando.Message
            End Try

            If errore = False Then
                Dim SIDQGFlag2 As Guid
                Dim SIDOrganizzazione As Guid
                Dim SIDFlag2 As Guid
                Dim DescrizioneFlag2 As String
                With Record
                    If .HasRows Then
                        ' Only the first row is read; any further rows are left unread and
                        ' discarded when the reader closes.
                        .Read()
                        SIDQGFlag2 = .GetGuid(0)
                        SIDOrganizzazione = .GetGuid(1)
                        SIDFlag2 = .GetGuid(2)
                        DescrizioneFlag2 = Trim(.GetString(3))

                        nodoInEsame = NodoPadre.FirstNode
                        letto = False

                        ' With no children yet the flag node is added directly, with no matching
                        ' step.
                        If NodoPadre.FirstNode Is Nothing Then
                            nodoAux = NodoPadre.Nodes.Add(DescrizioneFlag2)
                            nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Flag2)
                            nodoAux.Tag.NomeServer = NomeServer
                            nodoAux.Tag.NomeDataBase = NomeDataBase
                            nodoAux.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            nodoAux.Tag.VersioneDataBase = VersioneDataBase
                            nodoAux.Tag.SIDQGFlag2 = SIDQGFlag2
                            nodoAux.Tag.SIDOrganizzazione = SIDOrganizzazione
                            nodoAux.Tag.SIDFlag2 = SIDFlag2

                            nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_FLAG)
                            nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_FLAG)

                        Else
                            ' Existing children are matched on SIDFlag2. A match is renamed in
                            ' place, so a flag already loaded by a fuller expansion is not
                            ' duplicated.
                            With NodoPadre
                                For i = .FirstNode.Index To .LastNode.Index
                                    'find
                                    If nodoInEsame.Tag.SIDFlag2.ToString = SIDFlag2.ToString Then
                                        letto = True
                                        nodoAux = nodoInEsame
                                        nodoAux.Text = DescrizioneFlag2
                                    End If
                                    nodoInEsame = nodoInEsame.NextNode
                                Next
                            End With

                            ' The new flag node carries all three ids in its Tag along with the
                            ' connection context.
                            If letto = False Then
                                nodoAux = NodoPadre.Nodes.Add(DescrizioneFlag2)
                                nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Flag2)
                                nodoAux.Tag.NomeServer = NomeServer
                                nodoAux.Tag.NomeDataBase = NomeDataBase
                                nodoAux.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                nodoAux.Tag.VersioneDataBase = VersioneDataBase
                                nodoAux.Tag.SIDQGFlag2 = SIDQGFlag2
                                nodoAux.Tag.SIDOrganizzazione = SIDOrganizzazione
                                nodoAux.Tag.SIDFlag2 = SIDFlag2

                                nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_FLAG)
                                nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_FLAG)
                            End If
                        End If
                    End If
                    ' An empty result adds nothing, so an organization without flags stays a leaf.
                    .Close()
                End With
            Else
                ' A query failure adds a red access-denied child with the forbidden-flag icon
                ' instead of flag nodes.
                nodoAux = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                nodoAux.ForeColor = System.Drawing.Color.Red
                nodoAux.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AccessoNegato)
                nodoAux.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_FLAG_VIETATO)
                nodoAux.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_FLAG_VIETATO)
            End If

            Finally
            ' Closes the connection whether the query succeeded, failed, or an exception escaped
            ' while building nodes.
            Connessione.Close()
            End Try
        Else
            ' Same connection-failure message as the outer method; no node is added under the
            ' organization.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

#End Region

End Class
