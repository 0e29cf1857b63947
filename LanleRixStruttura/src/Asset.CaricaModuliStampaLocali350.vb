' Fills a Windows Forms tree with print-module nodes read from the ModuliStampa table of the
' database that a parent node points to. Each parent node's Tag carries the server, database,
' configuration, database version and organization. The loaders read that context, query the rows
' matching one TipoModulo and that organization, and copy the same context onto every child they
' create. The full loader removes leftover access-denied placeholders, can drive a progress bar
' from a count query, then adds or renames one child per row and passes each child on to
' CaricaModuliStampaLocaliPaginePrimoValore350. The lighter loader repeats these steps for the
' first row by description only, and uses no cursor events, progress bar or BeginUpdate.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports System.Security.Cryptography
Imports System.Text
Imports System.Net.Mail
Imports System.Windows.Forms
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.Debug
Imports LanleRix.Registry
Imports LanleRix.DBM
Imports LanleRix.ModuliStampa

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Metodi - Carica i moduli di stampa"

    ''' <summary>
    ''' Loads every print module of the given TipoModulo for the parent's organization under
    ''' NodoPadre, ordered by description. Children already present are matched by SIDModuloStampa
    ''' and only renamed, so a second call on the same node refreshes text without duplicating
    ''' nodes; unmatched rows are appended. A failed query leaves a single red access-denied child,
    ''' and a failed connection shows a message box instead. Once the connection object exists, the
    ''' Finally block restores the cursor, the tree update state and the progress bar.
    ''' </summary>
    Private Sub CaricaModuliStampaLocali350(ByRef NodoPadre As System.Windows.Forms.TreeNode, ByVal TipoModulo As TipoModulo)

        Dim P1 As Long
        Dim P2 As Long
        Dim NodoAttuale As New System.Windows.Forms.TreeNode
        Dim NodoTemp As System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDB As System.Version
        Dim SIDOrganizzazione As System.Guid

        Dim ModuloStampaTrovato As Boolean
        Dim ConnAziende1 As SqlConnection
        Dim CmdAziende1 As SqlCommand
        Dim RetAziende1 As SqlDataReader = Nothing
        Dim SqlAziende1 As String

        Dim SIDModuloStampa1 As System.Guid

        Dim DescrizioneModuloStampa As String

        Dim TotaleRecord As Long
        Dim CaricamentoConProgressBar As Boolean

        Dim Errore As Boolean = False
        Dim MsgErrore As String = ""

        ' Built with the control's connection timeout; only its StringaConnessione is used below.
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Set before any database work, so the flag is on even when the connection or a query
        ' fails.
        NodoPadre.Tag.NodoAperto = True

        ' The hourglass stays until MostraCursoreDefault is raised in the Finally block, including
        ' when the connection fails and a message box is shown.
        RaiseEvent MostraCursoreClessidra()

        ' Suspends tree repainting while nodes are removed, added or renamed; the matching
        ' EndUpdate is in the Finally block, so the tree is not left frozen if loading fails.
        Albero.BeginUpdate()

        'Recupera le informazioni del NodoPadre
        NomeServer = NodoPadre.Tag.NomeServer
        ' Tag is an Object, so these member reads are resolved at run time; the parent must carry
        ' a Tag exposing all five values, or the call fails here before the connection is created.
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        'Cancella tutti i nodi inviati dal server
        If Not NodoPadre.FirstNode Is Nothing Then
            ' Placeholders from an earlier failed load are dropped so that a retry does not stack
            ' a second access-denied node. NodoTemp moves to the next sibling before the current
            ' node may be removed, because a removed node is detached and its NextNode no longer
            ' reaches the rest. P1 only counts the original number of children. Example: for
            ' children A, denied X, B there are three passes over A, X and B, and only X is
            ' removed.
            NodoTemp = NodoPadre.FirstNode
            P2 = NodoPadre.LastNode.Index
            For P1 = NodoPadre.FirstNode.Index To P2
                NodoAttuale = NodoTemp
                ' On the last pass there is no next sibling, so NodoTemp stays where it is.
                If P1 <> P2 Then
                    NodoTemp = NodoTemp.NextNode
                End If
                If NodoAttuale.Tag.TipoNodo = TipoNodoAlberoStruttura.Vietato Then
                    'Cancella tutti i nodi inviati dal server
                    NodoAttuale.Remove()
                End If
            Next
        End If

        ' The connection targets the server and database taken from the parent Tag.
        ConnAziende1 = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        ' Covers everything after the connection object is created, so the Finally block closes it
        ' and undoes the UI changes on every exit from here on.
        Try

        Try
            ' Open failures are captured rather than thrown; Errore then skips both queries and
            ' leads to the message box further down.
            ConnAziende1.Open()
        Catch Err As Exception
            Errore = True
            MsgErrore = Err.Message
        End Try

        If Errore = False Then

            ' With no progress bar, the count query is skipped and loading goes straight to the
            ' list query.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then

                CaricamentoConProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True

                ' Uses the same filter as the list query below, so the bar's Maximum matches the
                ' number of rows expected. TipoModulo is concatenated into the text, so its
                ' numeric value ends up in the SQL, and the organization Guid is quoted as a
                ' string literal.
                SqlAziende1 = "Select count(*) as NumeroRecord"
                SqlAziende1 &= " from ModuliStampa"
                SqlAziende1 &= " where TipoModulo = " & TipoModulo
                SqlAziende1 &= "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"

                CmdAziende1 = New SqlCommand(SqlAziende1, ConnAziende1)

                Try
                    'Esegue la query
                    RetAziende1 = CmdAziende1.ExecuteReader()
                Catch Err As Exception
                    Errore = True
                    MsgErrore = Err.Message
                End Try

                If Errore = False Then

                    With RetAziende1

                        If .HasRows Then
                            .Read()
                            ' count(*) yields a single int row, hence GetInt32; the Else branch
                            ' falls back to a Maximum of 0.
                            TotaleRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = CInt(TotaleRecord)
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If

                        ' The reader must be closed before the list query runs on the same
                        ' connection, because a SqlConnection allows only one open reader unless
                        ' multiple active result sets are enabled.
                        .Close()

                    End With

                Else

                    'Crea un nodo che dice che NON ha l'accesso
                    NodoAttuale = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    ' Red text together with the denied icon marks the placeholder apart from real
                    ' module nodes.
                    NodoAttuale.ForeColor = Color.Red
                    ' Tagging it Vietato lets the cleanup loop remove it on the next call. Errore
                    ' stays True, so the list query is skipped.
                    NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vietato)
                    NodoAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA_VIETATO)
                    NodoAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA_VIETATO)

                End If

            Else
                ' Without a bar, the list query still runs and the bar is neither updated nor
                ' hidden later.
                CaricamentoConProgressBar = False
                Errore = False
            End If

            If Errore = False Then

                If CaricamentoConProgressBar Then
                    ' The bar restarts at 0, and P1 is reused from here on as the running row
                    ' counter.
                    P1 = 0
                    ProgressBarCaricamentoDati_internal.Value = CInt(P1)
                End If

                ' Rows come in description order, so on a first load the nodes are appended in
                ' that order; on a reload, renamed nodes keep their old positions.
                SqlAziende1 = "Select SIDModuloStampa, DescrizioneModuloStampa"
                SqlAziende1 &= " from ModuliStampa"
                SqlAziende1 &= " where TipoModulo = " & TipoModulo
                SqlAziende1 &= "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                SqlAziende1 &= " order by DescrizioneModuloStampa"

                CmdAziende1 = New SqlCommand(SqlAziende1, ConnAziende1)

                Try
                    'Esegue la query
                    RetAziende1 = CmdAziende1.ExecuteReader()
                Catch Err As Exception
                    Errore = True
                    MsgErrore = Err.Message
                End Try

                If Errore = False Then

                    With RetAziende1

                        ' With no rows nothing is added or renamed, and the children already
                        ' present stay as they are.
                        If .HasRows Then

                            While .Read()

                                If CaricamentoConProgressBar Then
                                    P1 += 1
                                    ' The cap keeps Value within the bar's range if more rows
                                    ' arrive than were counted. Example: the count returned 3, so
                                    ' rows 1 to 3 set Value to 1, 2 and 3; a fourth row added
                                    ' between the two queries gives P1 = 4, which is above
                                    ' Maximum, so Value stays at 3.
                                    If P1 <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = CInt(P1)
                                    End If
                                End If

                                ' Column order follows the select list: column 0 is the module
                                ' Guid and column 1 the description.
                                SIDModuloStampa1 = .GetGuid(0)
                                ' The description is trimmed before it becomes node text, so
                                ' padding stored in the column does not show in the tree.
                                DescrizioneModuloStampa = Trim(.GetString(1))

                                NodoTemp = NodoPadre.FirstNode

                                ModuloStampaTrovato = False

                                ' An empty parent needs no search, so the row's node is created
                                ' directly.
                                If NodoPadre.FirstNode Is Nothing Then

                                    'Prima inserzione
                                    NodoAttuale = NodoPadre.Nodes.Add(DescrizioneModuloStampa)
                                    ' Each TipoModulo maps to its own TipoNodoAlberoStruttura
                                    ' value, which decides the kind of Tag created. The same
                                    ' mapping is repeated in the append branch below and twice in
                                    ' CaricaModuliStampaLocaliPrimoValore350, so a new module type
                                    ' must be added in all four places.
                                    Select Case TipoModulo

                                        Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                                            NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaBollaEntrataMerce)

                                        Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                                            NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaBollaUscitaMerce)

                                        Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE
                                            NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaDocumentoEntrataMerce)

                                        Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE
                                            NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaDocumentoUscitaMerce)

                                        Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                                            NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaListaDiCarico)

                                        Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE
                                            NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaPrimaNota)

                                        Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                                            NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaSottoConto)

                                    End Select
                                    ' Every child gets the parent's context plus its own
                                    ' SIDModuloStampa, and the duplicate check below reads that
                                    ' value back from the Tag.
                                    NodoAttuale.Tag.NomeServer = NomeServer
                                    NodoAttuale.Tag.NomeDataBase = NomeDataBase
                                    NodoAttuale.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoAttuale.Tag.VersioneDataBase = VersioneDB
                                    NodoAttuale.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoAttuale.Tag.SIDModuloStampa = SIDModuloStampa1
                                    ' Normal and selected images use the same key, so the icon
                                    ' does not change when the node is selected.
                                    NodoAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)
                                    NodoAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)

                                Else

                                    'Le inserzioni successive
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        ' Both Guids are compared through their string form. A
                                        ' match reuses the existing node and only replaces its
                                        ' text with the current description. The scan does not
                                        ' stop at a match, so every child is visited for every
                                        ' row.
                                        If NodoTemp.Tag.SIDModuloStampa.ToString = SIDModuloStampa1.ToString Then
                                            ModuloStampaTrovato = True
                                            'Se il modulo è gia stato inserito allora controlla se deve solo aggiornare la descrizione o se deve crearne uno nuovo
                                            NodoAttuale = NodoTemp
                                            NodoAttuale.Text = DescrizioneModuloStampa
                                        End If

                                        ' NodoTemp walks the siblings on its own, and the loop
                                        ' index only bounds the number of passes to the current
                                        ' child count.
                                        NodoTemp = NodoTemp.NextNode

                                    Next

                                    ' Only rows with no matching child produce a new node, which
                                    ' is appended after the existing ones.
                                    If ModuloStampaTrovato = False Then

                                        'Se il modulo non è ancora stato caricato allora lo inserisce nel albero
                                        NodoAttuale = NodoPadre.Nodes.Add(DescrizioneModuloStampa)
                                        Select Case TipoModulo

                                            Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                                                NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaBollaEntrataMerce)

                                            Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                                                NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaBollaUscitaMerce)

                                            Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE
                                                NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaDocumentoEntrataMerce)

                                            Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE
                                                NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaDocumentoUscitaMerce)

                                            Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                                                NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaListaDiCarico)

                                            Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE
                                                NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaPrimaNota)

                                            Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                                                NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaSottoConto)

                                        End Select
                                        NodoAttuale.Tag.NomeServer = NomeServer
                                        NodoAttuale.Tag.NomeDataBase = NomeDataBase
                                        NodoAttuale.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoAttuale.Tag.VersioneDataBase = VersioneDB
                                        NodoAttuale.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoAttuale.Tag.SIDModuloStampa = SIDModuloStampa1
                                        NodoAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)
                                        NodoAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)

                                    End If

                                End If

                                ' Every row's node, whether new or renamed, is passed on with the
                                ' same TipoModulo before the next row is read.
                                CaricaModuliStampaLocaliPaginePrimoValore350(NodoAttuale, TipoModulo)

                            End While

                        End If

                        ' Closes the reader before the Finally block closes the connection.
                        .Close()

                    End With

                Else

                    'Crea un nodo che dice che NON ha l'accesso
                    NodoAttuale = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoAttuale.ForeColor = Color.Red
                    NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vietato)
                    NodoAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA_VIETATO)
                    NodoAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA_VIETATO)

                End If

            End If

        Else
            ' Reached only when Open failed; the localized prefix is followed by the message from
            ' the exception.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MsgErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
            ' Runs on every exit from the Try, including the error paths above.
            ConnAziende1.Close()

        ' The bar is hidden only when this call made it visible.
        If CaricamentoConProgressBar Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Pairs with the BeginUpdate made before the Try.
        Albero.EndUpdate()

        ' Pairs with the MostraCursoreClessidra event raised at the start.
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' Same cleanup, query and node creation as CaricaModuliStampaLocali350, but only the first
    ''' row, the one whose description sorts first, is read, so each call adds or renames at most
    ''' one child. It does not set NodoAperto, raise cursor events, use the progress bar, call
    ''' BeginUpdate or call CaricaModuliStampaLocaliPaginePrimoValore350.
    ''' </summary>
    Private Sub CaricaModuliStampaLocaliPrimoValore350(ByRef NodoPadre As System.Windows.Forms.TreeNode, ByVal TipoModulo As TipoModulo)

        Dim P1 As Long
        Dim P2 As Long
        Dim NodoAttuale As New System.Windows.Forms.TreeNode
        Dim NodoTemp As System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDB As System.Version
        Dim SIDOrganizzazione As System.Guid

        Dim ModuloStampaTrovato As Boolean
        Dim ConnAziende1 As SqlConnection
        Dim CmdAziende1 As SqlCommand
        Dim RetAziende1 As SqlDataReader = Nothing
        Dim SqlAziende1 As String

        Dim SIDModuloStampa1 As System.Guid

        Dim DescrizioneModuloStampa As String

        Dim Errore As Boolean = False
        Dim MsgErrore As String = ""

        ' Only StringaConnessione is used from this object.
        Dim SP As New SP(ConnectionTimeOut_internal)

        'Recupera le informazioni del NodoPadre
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDB = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        'Cancella tutti i nodi inviati dal server
        If Not NodoPadre.FirstNode Is Nothing Then
            ' Same placeholder cleanup as in the full loader: the next sibling is kept before the
            ' current node may be removed.
            NodoTemp = NodoPadre.FirstNode
            P2 = NodoPadre.LastNode.Index
            For P1 = NodoPadre.FirstNode.Index To P2
                NodoAttuale = NodoTemp
                If P1 <> P2 Then
                    NodoTemp = NodoTemp.NextNode
                End If
                If NodoAttuale.Tag.TipoNodo = TipoNodoAlberoStruttura.Vietato Then
                    'Cancella tutti i nodi inviati dal server
                    NodoAttuale.Remove()
                End If
            Next
        End If

        ' Unlike the full loader, the Try/Finally that closes the connection is entered only after
        ' Open has succeeded.
        ConnAziende1 = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ConnAziende1.Open()
        Catch Err As Exception
            Errore = True
            MsgErrore = Err.Message
        End Try

        If Errore = False Then
            Try

            ' Same filter and order as the full list query, so this picks the same row the full
            ' loader would add first.
            SqlAziende1 = "Select SIDModuloStampa, DescrizioneModuloStampa"
            SqlAziende1 &= " from ModuliStampa"
            SqlAziende1 &= " where TipoModulo = " & TipoModulo
            SqlAziende1 &= "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SqlAziende1 &= " order by DescrizioneModuloStampa"

            CmdAziende1 = New SqlCommand(SqlAziende1, ConnAziende1)

            Try
                'Esegue la query
                RetAziende1 = CmdAziende1.ExecuteReader()
            Catch Err As Exception
                Errore = True
                MsgErrore = Err.Message
            End Try

            ' A failed query adds the access-denied child below instead of any module node.
            If Errore = False Then

                With RetAziende1

                    If .HasRows Then

                        ' Only one Read is done, and any further rows are ignored.
                        .Read()

                        SIDModuloStampa1 = .GetGuid(0)
                        DescrizioneModuloStampa = Trim(.GetString(1))

                        NodoTemp = NodoPadre.FirstNode

                        ModuloStampaTrovato = False

                        ' With no children the node is created directly; otherwise the children
                        ' are searched by SIDModuloStampa as in the full loader, and a match only
                        ' gets its text refreshed.
                        If NodoPadre.FirstNode Is Nothing Then

                            'Prima inserzione
                            NodoAttuale = NodoPadre.Nodes.Add(DescrizioneModuloStampa)
                            Select Case TipoModulo

                                Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                                    NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaBollaEntrataMerce)

                                Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                                    NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaBollaUscitaMerce)

                                Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE
                                    NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaDocumentoEntrataMerce)

                                Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE
                                    NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaDocumentoUscitaMerce)

                                Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                                    NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaListaDiCarico)

                                Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE
                                    NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaPrimaNota)

                                Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                                    NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaSottoConto)

                            End Select
                            NodoAttuale.Tag.NomeServer = NomeServer
                            NodoAttuale.Tag.NomeDataBase = NomeDataBase
                            NodoAttuale.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoAttuale.Tag.VersioneDataBase = VersioneDB
                            NodoAttuale.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoAttuale.Tag.SIDModuloStampa = SIDModuloStampa1
                            NodoAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)
                            NodoAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)

                        Else

                            'Le inserzioni successive
                            For P1 = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' P1 here only bounds the passes; NodoTemp walks the siblings.
                                If NodoTemp.Tag.SIDModuloStampa.ToString = SIDModuloStampa1.ToString Then
                                    ModuloStampaTrovato = True
                                    'Se il modulo è gia stato inserito allora controlla se deve solo aggiornare la descrizione o se deve crearne uno nuovo
                                    NodoAttuale = NodoTemp
                                    NodoAttuale.Text = DescrizioneModuloStampa
                                End If

                                NodoTemp = NodoTemp.NextNode

                            Next

                            ' No child had this Guid, so the first row is appended as a new node
                            ' with the parent's context copied onto its Tag.
                            If ModuloStampaTrovato = False Then

                                'Se il modulo non è ancora stato caricato allora lo inserisce nel albero
                                NodoAttuale = NodoPadre.Nodes.Add(DescrizioneModuloStampa)
                                Select Case TipoModulo

                                    Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                                        NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaBollaEntrataMerce)

                                    Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                                        NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaBollaUscitaMerce)

                                    Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE
                                        NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaDocumentoEntrataMerce)

                                    Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE
                                        NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaDocumentoUscitaMerce)

                                    Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                                        NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaListaDiCarico)

                                    Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE
                                        NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaPrimaNota)

                                    Case LanleRix.ModuliStampa.TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                                        NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuloStampaSottoConto)

                                End Select
                                NodoAttuale.Tag.NomeServer = NomeServer
                                NodoAttuale.Tag.NomeDataBase = NomeDataBase
                                NodoAttuale.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoAttuale.Tag.VersioneDataBase = VersioneDB
                                NodoAttuale.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoAttuale.Tag.SIDModuloStampa = SIDModuloStampa1
                                NodoAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)
                                NodoAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)

                            End If

                        End If

                    End If

                End With

            Else

                'Crea un nodo che dice che NON ha l'accesso
                NodoAttuale = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoAttuale.ForeColor = Color.Red
                ' Tagged Vietato so that the cleanup at the start of either loader removes it on
                ' the next call.
                NodoAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vietato)
                NodoAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA_VIETATO)
                NodoAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA_VIETATO)

            End If

            Finally
            ' Closes the opened connection on every exit, including after a failed query.
            ConnAziende1.Close()
            End Try
        Else
            ' Shown only when Open failed, and no node is added in that case.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MsgErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

#End Region


End Class
