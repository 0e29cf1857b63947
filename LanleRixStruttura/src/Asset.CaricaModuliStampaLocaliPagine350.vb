' Two private routines of the Asset user control fill a tree node with the pages of one print
' module, read from the ModuliStampaPagine table. Both take the server, database, configuration,
' version, organization and module identifiers from the parent node's Tag, remove earlier
' AccessoNegato placeholders, open a SqlConnection, and then add or rename child nodes matched by
' SIDPagina. The first routine handles only the first row returned. The second reads every row;
' when a progress bar is attached it runs a count query first, and it wraps the work in
' BeginUpdate/EndUpdate and the cursor events. A failed query adds a red access-denied child,
' while a failed connection only shows a message box with the error text.
Imports System.Data.SqlClient

Imports LanleRix.Configurazione
Imports LanleRix.Documentale
Imports LanleRix.ModuliComuni
Imports LanleRix.PianoDeiConti
Imports LanleRix.PrimaNota
Imports LanleRix.Registry
Imports LanleRix.Sistema
Imports LanleRix.StoredProcedures
Imports LanleRix.Struttura.Documenti
Imports LanleRix.Struttura.ElettromedicaliERelativeVerifiche

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Adds or refreshes at most one page node under NodoPadre: the first page, in
    ''' DescrizionePagina order, of the module named by the parent Tag's SIDOrganizzazione and
    ''' SIDModuloStampa. NodoPadre.Tag is used late-bound, so it must expose every property read
    ''' below. TipoModulo only decides which TipoNodo kind a newly created child receives.
    ''' </summary>
    Private Sub CaricaModuliStampaLocaliPaginePrimoValore350(ByRef NodoPadre As TreeNode,
                                                      ByVal TipoModulo As ModuliStampa.TipoModulo)

        Dim NodoFiglio As New System.Windows.Forms.TreeNode

        Dim i As Long
        Dim UltimoIndice As Long

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version

        Dim Altro As TreeNode
        Dim AggiornaNodo As Boolean

        Dim sc As System.Data.SqlClient.SqlConnection
        Dim c As System.Data.SqlClient.SqlCommand
        Dim dr As System.Data.SqlClient.SqlDataReader = Nothing

        Dim ErroreRilevato As Boolean
        Dim DescrizioneErrore As String = ""

        Dim CMD_SELECT As String

        Dim SIDOrganizzazione As Guid
        Dim SIDModuloStampa As Guid
        Dim SIDPagina As Guid
        Dim DescrizionePagina As String

        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The parent's connection context is kept in locals so that every child created below can
        ' be stamped with the same values.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDModuloStampa = NodoPadre.Tag.SIDModuloStampa

        ' Removes children tagged AccessoNegato so a placeholder from an earlier failed load does
        ' not sit beside real pages. Altro moves on before NodoFiglio may be removed, so the walk
        ' continues from a node that is still attached. Example: with children A, B
        ' (AccessoNegato) and C at indices 0..2, i=1 takes B and moves Altro to C, then removes B;
        ' i=2 takes C and does not move on, because C has no next sibling.
        If Not NodoPadre.FirstNode Is Nothing Then

            Altro = NodoPadre.FirstNode

            UltimoIndice = NodoPadre.LastNode.Index

            For i = NodoPadre.FirstNode.Index To UltimoIndice

                NodoFiglio = Altro

                If i <> UltimoIndice Then

                    Altro = Altro.NextNode

                End If

                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then

                    NodoFiglio.Remove()

                End If

            Next

        End If

        ' The connection string comes from SP.StringaConnessione for the parent's server and
        ' database, using the control's ConnectionTimeOut_internal.
        sc = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        ' A failed Open only records the flag and message; the user sees them in the message box
        ' of the final Else, and no page node is touched.
        Try

            sc.Open()

        Catch ex As System.Exception

            ErroreRilevato = True

            DescrizioneErrore = ex.Message

        End Try

        If Not ErroreRilevato Then
            ' This Try is entered only after Open succeeded, and its Finally closes the connection
            ' whether the query succeeds or fails.
            Try

            ' The filter is organization plus module, sorted by description, so the single Read
            ' below takes the alphabetically first page. Each Guid is embedded as a quoted string
            ' literal via ToString.
            CMD_SELECT = "Select SIDPagina, DescrizionePagina"
            CMD_SELECT &= " from ModuliStampaPagine"
            CMD_SELECT &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            CMD_SELECT &= "   and SIDModuloStampa = '" & SIDModuloStampa.ToString & "'"
            CMD_SELECT &= " order by DescrizionePagina"

            c = New SqlCommand(CMD_SELECT, sc)

            ' A failure of ExecuteReader is not shown in a message box; it is reported in the tree
            ' as a red access-denied child by the Else below.
            Try

                dr = c.ExecuteReader

            Catch ex As System.Exception

                ErroreRilevato = True

                DescrizioneErrore = ex.Message

            End Try

            If Not ErroreRilevato Then

                With dr

                    ' With no rows nothing is added, and page nodes already under the parent stay
                    ' as they are.
                    If .HasRows Then

                        ' Only the first row is read.
                        .Read()

                        SIDPagina = .GetGuid(0)
                        ' Trim strips leading and trailing spaces, so a stored "Pagina 1   " is
                        ' shown as "Pagina 1".
                        DescrizionePagina = Trim(.GetString(1))

                        Altro = NodoPadre.FirstNode

                        AggiornaNodo = False

                        ' With no children the page is appended directly; otherwise the existing
                        ' children are searched for the same SIDPagina first.
                        If NodoPadre.FirstNode Is Nothing Then

                            NodoFiglio = NodoPadre.Nodes.Add(DescrizionePagina)

                            ' Each of the seven module kinds maps to its own TipoNodo kind; for
                            ' example MODULO_STAMPA_POSTAZIONE gives PAGINA_PreventiviStampa.
                            Select Case TipoModulo

                                Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO

                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_BolleStampa)

                                Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE

                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_ModuliStampaFatture)

                                Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE

                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_OfferteStampa)

                                Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE

                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_OrdiniClientiStampa)

                                Case ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE

                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_OrdiniFornitoriStampa)

                                Case ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE

                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_PreventiviStampa)

                                Case ModuliStampa.TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE

                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_Report)

                            End Select

                            ' The new child's Tag receives the parent's server, database,
                            ' configuration, version and identifiers plus its own SIDPagina, so
                            ' code that later works with this page node finds the same context the
                            ' parent had.
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDataBase = VersioneDataBase

                            NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoFiglio.Tag.SIDModuloStampa = SIDModuloStampa
                            NodoFiglio.Tag.SIDPagina = SIDPagina

                            ' The icon is looked up by key in the dynamic image list, and the same
                            ' index is used for the selected state so the glyph does not change on
                            ' selection.
                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PAGINA)
                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PAGINA)

                        Else

                            ' The GUIDs are compared as strings. A match renames the existing
                            ' child to the current description, so a page renamed in the database
                            ' is refreshed in place instead of being added twice. The loop does
                            ' not stop at the first match: if two children carry the same
                            ' SIDPagina, both get the new text and NodoFiglio ends on the later
                            ' one.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                If Altro.Tag.SIDPagina.ToString = SIDPagina.ToString Then

                                    AggiornaNodo = True

                                    NodoFiglio = Altro
                                    NodoFiglio.Text = DescrizionePagina

                                End If

                                Altro = Altro.NextNode

                            Next

                            ' A new child is created only when no existing child matched; its
                            ' setup is the same as in the empty-parent branch.
                            If Not AggiornaNodo Then

                                NodoFiglio = NodoPadre.Nodes.Add(DescrizionePagina)

                                Select Case TipoModulo

                                    Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO

                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_BolleStampa)

                                    Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE

                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_ModuliStampaFatture)

                                    Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE

                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_OfferteStampa)

                                    Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE

                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_OrdiniClientiStampa)

                                    Case ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE

                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_OrdiniFornitoriStampa)

                                    Case ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE

                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_PreventiviStampa)

                                    Case ModuliStampa.TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE

                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_Report)

                                End Select

                                NodoFiglio.Tag.NomeServer = NomeServer
                                NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFiglio.Tag.VersioneDataBase = VersioneDataBase

                                NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoFiglio.Tag.SIDModuloStampa = SIDModuloStampa
                                NodoFiglio.Tag.SIDPagina = SIDPagina

                                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PAGINA)
                                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PAGINA)

                            End If

                        End If

                    End If

                End With

            Else

                ' The placeholder is red, carries the ACCESSO_NEGATO text and is tagged
                ' AccessoNegato, so the cleanup loop at the start of the next load removes it.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = Drawing.Color.Red

                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)

                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PAGINA_VIETATA)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PAGINA_VIETATA)

            End If

            Finally
            sc.Close()
            End Try

        Else

            ' On a connection failure only the message box appears; the only tree change is the
            ' placeholder removal done earlier.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & _
                                         DescrizioneErrore, , My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Full loader: like the single-page routine, but it processes every page row, marks the parent
    ''' Tag as opened, and drives the optional progress bar and the cursor events around the work.
    ''' </summary>
    Private Sub CaricaModuliStampaLocaliPagine350(ByRef NodoPadre As TreeNode,
                                                    ByVal TipoModulo As ModuliStampa.TipoModulo)

        Dim NodoFiglio As New System.Windows.Forms.TreeNode

        Dim i As Long
        Dim UltimoIndice As Long

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version

        Dim Altro As TreeNode
        Dim AggiornaNodo As Boolean

        Dim sc As System.Data.SqlClient.SqlConnection
        Dim c As System.Data.SqlClient.SqlCommand
        Dim dr As System.Data.SqlClient.SqlDataReader = Nothing

        Dim ErroreRilevato As Boolean
        Dim DescrizioneErrore As String = ""

        Dim CMD_SELECT As String

        Dim SIDOrganizzazione As Guid
        Dim SIDModuloStampa As Guid
        Dim SIDPagina As Guid
        Dim DescrizionePagina As String

        Dim NumeroRecord As Long
        Dim Conta As Boolean

        Dim sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' NodoAperto is set before any database access, so it stays True even when the connection
        ' later fails.
        NodoPadre.Tag.NodoAperto = True
        ' Paired with MostraCursoreDefault in the Finally, which raises it on every exit path.
        RaiseEvent MostraCursoreClessidra()

        ' Every branch below falls through to EndUpdate and MostraCursoreDefault in the Finally at
        ' the end, which also runs when a read fails, so the tree is not left frozen.
        Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDModuloStampa = NodoPadre.Tag.SIDModuloStampa

        ' The same placeholder cleanup as in CaricaModuliStampaLocaliPaginePrimoValore350: Altro
        ' moves on before a possible Remove, and not past the last index.
        If Not NodoPadre.FirstNode Is Nothing Then

            Altro = NodoPadre.FirstNode

            UltimoIndice = NodoPadre.LastNode.Index

            For i = NodoPadre.FirstNode.Index To UltimoIndice

                NodoFiglio = Altro

                If i <> UltimoIndice Then

                    Altro = Altro.NextNode

                End If

                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then

                    NodoFiglio.Remove()

                End If

            Next

        End If

        ' sc is assigned only here, so the Finally checks it for Nothing to cover an exception
        ' thrown before this point, for example by one of the late-bound Tag reads.
        sc = New SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        Try

            sc.Open()

        Catch ex As System.Exception

            ErroreRilevato = True

            DescrizioneErrore = ex.Message

        End Try

        If Not ErroreRilevato Then

            ' The count query runs only when a progress bar is attached. Conta records this so
            ' that the Finally hides the bar only when it was shown.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then

                Conta = True

                ProgressBarCaricamentoDati_internal.Visible = True

                ' The count uses the same filter as the page query, so Maximum matches the rows
                ' expected. For example, 12 pages give Maximum 12, and Value steps from 1 to 12 in
                ' the read loop.
                CMD_SELECT = "Select count(*) as NumeroRecord"
                CMD_SELECT &= " from ModuliStampaPagine"
                CMD_SELECT &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CMD_SELECT &= "   and SIDModuloStampa = '" & SIDModuloStampa.ToString & "'"

                c = New SqlCommand(CMD_SELECT, sc)

                Try

                    dr = c.ExecuteReader

                Catch ex As System.Exception

                    ErroreRilevato = True

                    DescrizioneErrore = ex.Message

                End Try

                If Not ErroreRilevato Then

                    With dr

                        If .HasRows Then

                            .Read()

                            ' count(*) comes back as an int, hence GetInt32; the value is then
                            ' widened into the Long NumeroRecord.
                            NumeroRecord = .GetInt32(0)

                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord

                        Else

                            ' If no count row comes back, Maximum is 0, and the guard in the read
                            ' loop then never moves Value above 0.
                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        ' The count reader is closed before the second ExecuteReader on the same
                        ' connection, which by default allows only one open reader at a time.
                        .Close()

                    End With

                Else

                    ' If the count fails, the placeholder is added and ErroreRilevato stays True,
                    ' so the page query below is skipped.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Drawing.Color.Red

                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)

                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PAGINA_VIETATA)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PAGINA_VIETATA)

                End If

            Else

                ' Without a progress bar the count query is skipped entirely, and the page query
                ' runs with no progress updates.
                Conta = False

                ErroreRilevato = False

            End If

            If Not ErroreRilevato Then

                If Conta Then

                    ' i, last used by the cleanup loop, now counts the rows read for the progress
                    ' bar.
                    i = 0

                    ProgressBarCaricamentoDati_internal.Value = i

                End If

                CMD_SELECT = "Select SIDPagina, DescrizionePagina"
                CMD_SELECT &= " from ModuliStampaPagine"
                CMD_SELECT &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                CMD_SELECT &= "   and SIDModuloStampa = '" & SIDModuloStampa.ToString & "'"
                CMD_SELECT &= " order by DescrizionePagina"

                c = New SqlCommand(CMD_SELECT, sc)

                Try

                    dr = c.ExecuteReader

                Catch ex As System.Exception

                    ErroreRilevato = True

                    DescrizioneErrore = ex.Message

                End Try

                If Not ErroreRilevato Then

                    With dr

                        If .HasRows Then

                            ' For each row the progress bar advances first, then the row is
                            ' matched against the current children by SIDPagina.
                            While .Read()

                                If Conta Then

                                    i += 1

                                    ' This keeps Value within Maximum when more rows are read than
                                    ' were counted, since Value above Maximum raises an
                                    ' ArgumentOutOfRangeException. For example, a count of 5
                                    ' followed by 6 rows leaves Value at 5 on the sixth row.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then

                                        ProgressBarCaricamentoDati_internal.Value = i

                                    End If

                                End If

                                SIDPagina = .GetGuid(0)
                                DescrizionePagina = Trim(.GetString(1))

                                ' The search restarts from the first child for every row, so nodes
                                ' added for earlier rows are included. A later row with the same
                                ' SIDPagina therefore renames that node instead of adding a second
                                ' one.
                                Altro = NodoPadre.FirstNode

                                AggiornaNodo = False

                                If NodoPadre.FirstNode Is Nothing Then

                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizionePagina)

                                    Select Case TipoModulo

                                        Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO

                                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_BolleStampa)

                                        Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE

                                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_ModuliStampaFatture)

                                        Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE

                                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_OfferteStampa)

                                        Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE

                                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_OrdiniClientiStampa)

                                        Case ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE

                                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_OrdiniFornitoriStampa)

                                        Case ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE

                                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_PreventiviStampa)

                                        Case ModuliStampa.TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE

                                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_Report)

                                    End Select

                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase

                                    NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoFiglio.Tag.SIDModuloStampa = SIDModuloStampa
                                    NodoFiglio.Tag.SIDPagina = SIDPagina

                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PAGINA)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PAGINA)

                                Else

                                    ' A separate counter is used here because i holds the progress
                                    ' count for the outer loop.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        If Altro.Tag.SIDPagina.ToString = SIDPagina.ToString Then

                                            AggiornaNodo = True

                                            NodoFiglio = Altro
                                            NodoFiglio.Text = DescrizionePagina

                                        End If

                                        Altro = Altro.NextNode

                                    Next

                                    ' A child is created only when the search found no match, with
                                    ' the same Tag, context and icon setup as the empty-parent
                                    ' branch.
                                    If Not AggiornaNodo Then

                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizionePagina)

                                        Select Case TipoModulo

                                            Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO

                                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_BolleStampa)

                                            Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE

                                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_ModuliStampaFatture)

                                            Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE

                                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_OfferteStampa)

                                            Case ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE

                                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_OrdiniClientiStampa)

                                            Case ModuliStampa.TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE

                                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_OrdiniFornitoriStampa)

                                            Case ModuliStampa.TipoModulo.MODULO_STAMPA_POSTAZIONE

                                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_PreventiviStampa)

                                            Case ModuliStampa.TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE

                                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.PAGINA_Report)

                                        End Select

                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase

                                        NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoFiglio.Tag.SIDModuloStampa = SIDModuloStampa
                                        NodoFiglio.Tag.SIDPagina = SIDPagina

                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PAGINA)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PAGINA)

                                    End If

                                End If

                            End While

                        End If

                        ' The reader is closed whether or not rows were returned, before the
                        ' Finally closes the connection.
                        .Close()

                    End With

                Else

                    ' The page query failed: the same red AccessoNegato placeholder is added as
                    ' for a failed count.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Drawing.Color.Red

                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)

                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PAGINA_VIETATA)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PAGINA_VIETATA)

                End If

            End If

        Else

            ' Even after this message the Finally still runs, so the update lock, progress bar and
            ' cursor are restored.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & _
                                         DescrizioneErrore, , My.Resources.Attenzione)

        End If

        Finally
        ' The connection is closed on every path that created it, including the path where Open
        ' itself failed.
        If Not sc Is Nothing Then
            sc.Close()
        End If

        ' The bar is hidden only when this call made it visible.
        If Conta Then

            ProgressBarCaricamentoDati_internal.Visible = False

        End If

        ' EndUpdate balances the BeginUpdate at the start, so the tree redraws once with all added
        ' or renamed pages.
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

End Class
