' Loads the flag types of one organization from the TipiFlag1 and TipiFlag2 tables on SQL Server
' into a tree view, under a parent node whose Tag holds the server, database and organization
' identifiers. Each loader opens its own SqlConnection and runs parameterized queries, then merges
' the rows into the parent's children: a child whose stored SIDFlag1 or SIDFlag2 matches a row's
' GUID is renamed in place, and any other row is appended as a new TipoNodo-tagged child. The two
' full loaders leave out the row keyed by FunzioniRentador.GUID_SISTEMA, size the shared progress
' bar with a count query first, and freeze tree repainting while they work.
' CaricaTipiFlag2PrimoValore fetches only that system row of TipiFlag2. A failed connection is
' reported in a message box, and a failed query shows up as a red access-denied child.
Imports System.Windows.Forms
Imports System.Drawing
Imports LanleRix.Forms
Imports System.Drawing.Drawing2D
Imports LanleRix.ImageControls
Imports System.Drawing.Imaging.ImageFormat
Imports System.Drawing.Imaging
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliStampa
Imports System.ServiceProcess
Imports LanleRix.Menu

Imports LanleRix.IconeHardware
Imports LanleRix.Toolbars
Imports System.Data.SqlClient
Imports LanleRix.Utility
Imports LanleRix.Struttura.FunzioniExchange

Partial Public Class FormQueryRentadorNuovoComponente
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Loads the TipiFlag1 rows of the organization in NodoPadre.Tag as children of NodoPadre.
    ''' Children that already carry the same SIDFlag1 are renamed, and the other rows are added.
    ''' NodoPadre.Tag must expose NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' SIDOrganizzazione and NodoAperto. A failed connection shows a message box, and a failed
    ''' query adds a red access-denied child.
    ''' </summary>
    Private Sub CaricaTipiFlag1(ByRef NodoPadre As TreeNode)

        Dim NodoFiglio As New TreeNode

        ' SP is used here only for StringaConnessione, which builds the connection string from the
        ' server and database names read off the parent's Tag.
        Dim sp_caricatipiflag1 As New SP(ConnectionTimeOut_internal)

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim TipoAutenticazione As Integer

        Dim CNTipiFlag1 As SqlConnection
        Dim CMDTipiFlag1 As SqlCommand
        Dim DTRTipiFlag1 As SqlDataReader
        Dim StringaSelect As String = ""

        Dim MyNodoAperto As Boolean


        Dim TipiFlag1RecordCount As Long
        Dim Indice As Long
        Dim GuidTipiFlag1 As Guid
        Dim DescrizioneTipiFlag1 As String

        Dim Esiste As Boolean


        Dim ErroreIntercettato As Boolean
        Dim ErroreSqlIntercettato As Boolean
        Dim MessaggioErrore As String

        ' True only when the form has a progress bar; the reading loop and the Finally block both
        ' test it, so a missing bar is never touched.
        Dim ConProgressBarAggiornata As Boolean

        Dim NodoFiglioEsistente As TreeNode

        ' The parent is marked open before any database work, so it stays marked even when the
        ' connection or a query fails.
        MyNodoAperto = True
        NodoPadre.Tag.NodoAperto = MyNodoAperto

        ' BeginUpdate stops the tree from repainting while children are added; the Finally block
        ' pairs it with EndUpdate, without which the tree would stay frozen.
        Albero.Cursor = Cursors.WaitCursor
        Albero.BeginUpdate()
        Try

        ' Tag is typed Object, so these member reads are resolved at runtime by late binding and
        ' throw if the Tag object lacks the member.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        TipoAutenticazione = NodoPadre.Tag.ConfigurazioneLanleRix


        CNTipiFlag1 = New SqlConnection(sp_caricatipiflag1.StringaConnessione(NomeServer, _
                                                                         NomeDataBase))
        ' Opening is caught on its own so that a connection failure ends in the message box at the
        ' bottom instead of an access-denied node.
        Try
            CNTipiFlag1.Open()

            ErroreIntercettato = False
        Catch ExcForm As Exception
            ErroreIntercettato = True
            MessaggioErrore = ExcForm.Message
        End Try


        If (Not (ErroreIntercettato)) Then

            If Not (ProgressBarCaricamentoDati_internal Is Nothing) Then


                ConProgressBarAggiornata = True

                ProgressBarCaricamentoDati_internal.Visible = True

                ' The count covers every row of the organization, while the listing query below
                ' leaves out the system row; if that row exists, e.g. 5 counted rows with one
                ' system row, the bar stops at 4 of 5.
                StringaSelect = "Select count(*) as NumeroRecord"
                StringaSelect = StringaSelect & " from TipiFlag1"
                StringaSelect = StringaSelect & " where SIDOrganizzazione = @SIDOrganizzazione"

                CMDTipiFlag1 = New SqlCommand(StringaSelect, CNTipiFlag1)
                ' The GUID is bound as its string form, and the server converts it when it
                ' compares it with the column.
                CMDTipiFlag1.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                Try
                    DTRTipiFlag1 = CMDTipiFlag1.ExecuteReader
                    ErroreSqlIntercettato = False
                Catch ExcSql As Exception
                    ErroreSqlIntercettato = True
                    MessaggioErrore = ExcSql.Message
                End Try

                If (Not (ErroreSqlIntercettato)) Then


                    With DTRTipiFlag1

                        ' count(*) without grouping yields one row, whose first column holds the
                        ' total.
                        If .HasRows Then

                            .Read()

                            TipiFlag1RecordCount = .GetInt32(0)


                            ProgressBarCaricamentoDati_internal.Maximum = TipiFlag1RecordCount

                        Else

                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        .Close()

                    End With

                Else

                    ' ErroreSqlIntercettato stays True here, so the listing query below is skipped
                    ' and this red node is the only child added by this call.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO) ' ("Accesso Negato")
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)


                End If
            Else

                ' Without a bar the count query is skipped, so the SQL error flag is cleared here
                ' to let the listing query run.
                ConProgressBarAggiornata = False
                ErroreSqlIntercettato = False

            End If

            If Not (ErroreSqlIntercettato) Then

                If (ConProgressBarAggiornata) Then

                    ' The bar restarts from zero; each row read below advances it by one.
                    Indice = 0

                    ProgressBarCaricamentoDati_internal.Value = Indice

                End If

                ' Rows come back sorted by description, and new children are appended in that
                ' order, while children that already exist keep their position and only get a new
                ' text.
                StringaSelect = "Select SIDFlag1, DescrizioneFlag1"
                StringaSelect = StringaSelect & " from TipiFlag1"
                StringaSelect = StringaSelect & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSelect = StringaSelect & "   and SIDFlag1 <> @GuidSistema"
                StringaSelect = StringaSelect & " order by DescrizioneFlag1"

                CMDTipiFlag1 = New SqlCommand(StringaSelect, CNTipiFlag1)
                CMDTipiFlag1.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                CMDTipiFlag1.Parameters.AddWithValue("@GuidSistema", FunzioniRentador.GUID_SISTEMA.ToString)

                ' This Try leaves the error flag untouched on success, which holds because every
                ' path that reaches it has the flag already False.
                Try
                    DTRTipiFlag1 = CMDTipiFlag1.ExecuteReader
                Catch ExcSql As Exception
                    ErroreSqlIntercettato = True
                    MessaggioErrore = ExcSql.Message
                End Try

                If Not (ErroreSqlIntercettato) Then

                    With DTRTipiFlag1

                        If .HasRows Then

                            Do While .Read

                                If (ConProgressBarAggiornata) Then

                                    Indice += 1

                                    ' A ProgressBar rejects a Value above Maximum, so if more rows
                                    ' arrive than were counted, e.g. a row inserted between the
                                    ' two queries, the bar holds at its maximum instead of
                                    ' throwing.
                                    If Indice <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Indice
                                    End If

                                End If

                                GuidTipiFlag1 = .GetGuid(0)

                                ' Trim removes leading and trailing spaces, e.g. the padding of a
                                ' fixed-width text column, before the text is used as the node
                                ' label.
                                DescrizioneTipiFlag1 = Trim(.GetString(1))

                                ' NodoFiglioEsistente walks the existing children through
                                ' NextNode, one step per pass of the For loop below.
                                NodoFiglioEsistente = NodoPadre.FirstNode
                                Esiste = False

                                ' With no children there is nothing to match, so the row is added
                                ' straight away.
                                If NodoPadre.FirstNode Is Nothing Then

                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipiFlag1)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPI_FLAG)
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio.Tag.SIDFlag1 = GuidTipiFlag1

                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                                Else

                                    ' The bounds are read once, so the loop runs once per child
                                    ' present at this moment, including children appended for
                                    ' earlier rows of this same read. It does not stop at a match,
                                    ' so every child carrying the same GUID gets the new text.
                                    For IndiceFiglio As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        ' Both sides are compared as strings, and the Tag member
                                        ' is resolved by late binding.
                                        If NodoFiglioEsistente.Tag.SIDFlag1.ToString = GuidTipiFlag1.ToString Then

                                            Esiste = True
                                            NodoFiglio = NodoFiglioEsistente
                                            NodoFiglio.Text = DescrizioneTipiFlag1


                                        End If

                                        NodoFiglioEsistente = NodoFiglioEsistente.NextNode

                                    Next

                                    ' An unmatched row is appended after all current children, so
                                    ' on a reload new flags land at the end instead of in
                                    ' alphabetical order.
                                    If Not (Esiste) Then
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipiFlag1)
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPI_FLAG)
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio.Tag.SIDFlag1 = GuidTipiFlag1

                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                                    End If
                                End If

                            Loop

                        End If

                        .Close()

                    End With

                Else

                    ' The listing query failed, so a red access-denied node with the
                    ' forbidden-flag icon is added instead of the flag list.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO) ' ("Accesso Negato")
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)

                End If

            End If

        Else

            ' Only the connection failure reaches here; the message joins a localized prefix with
            ' the exception text captured when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        Finally
        ' The Nothing check covers an exception thrown before the connection object was created;
        ' Close on a connection that never opened does not throw.
        If CNTipiFlag1 IsNot Nothing Then CNTipiFlag1.Close()
        ' The bar is hidden only if this call showed it.
        If (ConProgressBarAggiornata) Then

            ProgressBarCaricamentoDati_internal.Visible = False

        End If

        ' EndUpdate runs on every exit path, matching the BeginUpdate above, so the tree repaints
        ' once with all the changes.
        Albero.EndUpdate()
        Albero.Cursor = Cursors.Default
        End Try


    End Sub

    'Questa routine ha un nome che non tornerà d'aiuto quando sarà necessario ampliare le funzionalità dei flag.
    Private Sub CaricaTipiFlag2PrimoValore(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim CNTipiFlag2 As SqlConnection
        Dim CMDTipiFlag2 As SqlCommand
        Dim DTRTipiFlag2 As SqlDataReader
        Dim ErroreIntercettato As Boolean
        Dim ErroreSqlIntercettato As Boolean
        Dim MessaggioErrore As String

        Dim StringaSelect As String = ""
        Dim Indice As Integer
        Dim Esiste As Boolean
        Dim NodoFiglioEsistente As TreeNode

        Dim GuidTipiFlag2 As Guid
        Dim DescrizioneTipiFlag2 As String

        ' Unlike the two full loaders, this routine does not mark the parent open, does not use
        ' the progress bar and does not suspend tree repainting; it reads a single row.
        Dim sp_caricatipiflag2 As New SP(ConnectionTimeOut_internal)


        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase


        CNTipiFlag2 = New SqlConnection(sp_caricatipiflag2.StringaConnessione(NomeServer, _
                                                                         NomeDataBase))
        ' The connection is opened before the Try/Finally below, so a failed Open skips the query
        ' and goes straight to the message box.
        Try
            CNTipiFlag2.Open()

            ErroreIntercettato = False
        Catch ExcForm As Exception
            ErroreIntercettato = True
            MessaggioErrore = ExcForm.Message
        End Try

        If Not (ErroreIntercettato) Then
            ' The Finally block closes the connection whatever happens in the query and the node
            ' merge.
            Try

            ' The filter keeps only the system row, which both full loaders leave out of their
            ' lists.
            StringaSelect = "Select SIDFlag2, DescrizioneFlag2"
            StringaSelect = StringaSelect & " from TipiFlag2"
            StringaSelect = StringaSelect & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSelect = StringaSelect & "   and SIDFlag2 = @GuidSistema"

            CMDTipiFlag2 = New SqlCommand(StringaSelect, CNTipiFlag2)
            CMDTipiFlag2.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            CMDTipiFlag2.Parameters.AddWithValue("@GuidSistema", FunzioniRentador.GUID_SISTEMA.ToString)

            Try
                DTRTipiFlag2 = CMDTipiFlag2.ExecuteReader
                ErroreSqlIntercettato = False
            Catch ExcSql As Exception
                ' A failed query leaves the flag True and leads to the access-denied node below;
                ' the connection stays open until the Finally block.
                ErroreSqlIntercettato = True
            End Try

            If Not (ErroreSqlIntercettato) Then

                With DTRTipiFlag2

                    If .HasRows Then

                        ' Only the first returned row is read; any further rows are ignored.
                        .Read()

                        GuidTipiFlag2 = .GetGuid(0)

                        DescrizioneTipiFlag2 = Trim(.GetString(1))

                        NodoFiglioEsistente = NodoPadre.FirstNode
                        Esiste = False

                        ' The same merge as in the full loaders: add when there are no children,
                        ' otherwise rename the children whose SIDFlag2 matches and append only
                        ' when none does.
                        If NodoPadre.FirstNode Is Nothing Then

                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipiFlag2)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPI_FLAG2)
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                            NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoFiglio.Tag.SIDFlag2 = GuidTipiFlag2

                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                        Else

                            ' Indice only counts the passes, one per existing child; the node walk
                            ' itself goes through NextNode.
                            For Indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' Both GUIDs are compared as strings through the late-bound Tag.
                                If NodoFiglioEsistente.Tag.SIDFlag2.ToString = GuidTipiFlag2.ToString Then

                                    Esiste = True
                                    NodoFiglio = NodoFiglioEsistente
                                    NodoFiglio.Text = DescrizioneTipiFlag2


                                End If

                                NodoFiglioEsistente = NodoFiglioEsistente.NextNode

                            Next

                            ' With no match the system entry is appended after the current
                            ' children, so it ends up first only when the parent has no children
                            ' yet.
                            If Not (Esiste) Then
                                NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipiFlag2)
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPI_FLAG2)
                                NodoFiglio.Tag.NomeServer = NomeServer
                                NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoFiglio.Tag.SIDFlag2 = GuidTipiFlag2

                                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                            End If
                        End If

                    End If

                End With

            Else

                ' The query failed, so a red access-denied node replaces the system entry.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO) ' ("Accesso Negato")
                NodoFiglio.ForeColor = Color.Red
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)


            End If

            Finally
            CNTipiFlag2.Close()
            End Try

        Else

            ' Connection failure: a message box joins a localized prefix with the text of the
            ' exception thrown by Open.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub
    'Questa routine ha un nome che non tornerà d'aiuto quando sarà necessario ampliare le funzionalità dei flag.
    Private Sub CaricaTipiFlag2(ByRef NodoPadre As TreeNode)

        Dim NodoFiglio As New TreeNode

        Dim sp_caricatipiflag1 As New SP(ConnectionTimeOut_internal)

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim TipoAutenticazione As Integer

        Dim CNTipiFlag2 As SqlConnection
        Dim CMDTipiFlag2 As SqlCommand
        Dim DTRTipiFlag2 As SqlDataReader
        Dim StringaSelect As String = ""

        Dim MyNodoAperto As Boolean


        Dim TipiFlag2RecordCount As Long
        Dim Indice As Long
        Dim GuidTipiFlag2 As Guid
        Dim DescrizioneTipiFlag2 As String

        Dim Esiste As Boolean


        Dim ErroreIntercettato As Boolean
        Dim ErroreSqlIntercettato As Boolean
        Dim MessaggioErrore As String

        Dim ConProgressBarAggiornata As Boolean

        Dim NodoFiglioEsistente As TreeNode

        ' Repeats CaricaTipiFlag1 step for step on TipiFlag2, with SIDFlag2 as the matching key
        ' and TIPI_FLAG2 as the node type; the parent is marked open before any database work.
        MyNodoAperto = True
        NodoPadre.Tag.NodoAperto = MyNodoAperto

        Albero.Cursor = Cursors.WaitCursor
        ' Paired with EndUpdate in the Finally block, so the tree repaints once with all the
        ' changes and does not stay frozen after an exception.
        Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        TipoAutenticazione = NodoPadre.Tag.ConfigurazioneLanleRix


        ' The connection string comes from the server and database names on the parent's Tag; a
        ' failed Open is caught below and reported by message box.
        CNTipiFlag2 = New SqlConnection(sp_caricatipiflag1.StringaConnessione(NomeServer, _
                                                                         NomeDataBase))
        Try
            CNTipiFlag2.Open()

            ErroreIntercettato = False
        Catch ExcForm As Exception
            ErroreIntercettato = True
            MessaggioErrore = ExcForm.Message
        End Try


        If (Not (ErroreIntercettato)) Then

            ' The count query and all progress bar updates run only when the form has a bar.
            If Not (ProgressBarCaricamentoDati_internal Is Nothing) Then


                ConProgressBarAggiornata = True

                ProgressBarCaricamentoDati_internal.Visible = True

                ' The count includes the system row that the listing query leaves out, so with
                ' that row present the bar ends one step short of its maximum.
                StringaSelect = "Select count(*) as NumeroRecord"
                StringaSelect = StringaSelect & " from TipiFlag2"
                StringaSelect = StringaSelect & " where SIDOrganizzazione = @SIDOrganizzazione"

                CMDTipiFlag2 = New SqlCommand(StringaSelect, CNTipiFlag2)
                CMDTipiFlag2.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                Try
                    DTRTipiFlag2 = CMDTipiFlag2.ExecuteReader
                    ErroreSqlIntercettato = False
                Catch ExcSql As Exception
                    ErroreSqlIntercettato = True
                    MessaggioErrore = ExcSql.Message
                End Try

                If (Not (ErroreSqlIntercettato)) Then


                    With DTRTipiFlag2

                        If .HasRows Then

                            .Read()

                            TipiFlag2RecordCount = .GetInt32(0)


                            ' count(*) returns one row, whose first column is the total used as
                            ' the bar's maximum.
                            ProgressBarCaricamentoDati_internal.Maximum = TipiFlag2RecordCount

                        Else

                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        .Close()

                    End With

                Else

                    ' A failed count leaves ErroreSqlIntercettato True, so the listing query is
                    ' skipped and only this red node is added.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO) ' ("Accesso Negato")
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)


                End If
            Else

                ' Without a bar the count is skipped, so the error flag is cleared to let the
                ' listing query run.
                ConProgressBarAggiornata = False
                ErroreSqlIntercettato = False

            End If

            If Not (ErroreSqlIntercettato) Then

                If (ConProgressBarAggiornata) Then

                    Indice = 0

                    ProgressBarCaricamentoDati_internal.Value = Indice

                End If

                ' Leaves out the system row, which CaricaTipiFlag2PrimoValore loads on its own;
                ' the other rows come back sorted by description and new ones are appended in that
                ' order.
                StringaSelect = "Select SIDFlag2, DescrizioneFlag2"
                StringaSelect = StringaSelect & " from TipiFlag2"
                StringaSelect = StringaSelect & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSelect = StringaSelect & "   and SIDFlag2 <> @GuidSistema"
                StringaSelect = StringaSelect & " order by DescrizioneFlag2"

                CMDTipiFlag2 = New SqlCommand(StringaSelect, CNTipiFlag2)
                CMDTipiFlag2.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                CMDTipiFlag2.Parameters.AddWithValue("@GuidSistema", FunzioniRentador.GUID_SISTEMA.ToString)

                Try
                    DTRTipiFlag2 = CMDTipiFlag2.ExecuteReader
                Catch ExcSql As Exception
                    ErroreSqlIntercettato = True
                    MessaggioErrore = ExcSql.Message
                End Try

                If Not (ErroreSqlIntercettato) Then

                    With DTRTipiFlag2

                        If .HasRows Then

                            Do While .Read

                                If (ConProgressBarAggiornata) Then

                                    Indice += 1

                                    ' Keeps Value within Maximum, e.g. when a row was inserted
                                    ' after the count, because a ProgressBar throws for a larger
                                    ' value.
                                    If Indice <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Indice
                                    End If

                                End If

                                GuidTipiFlag2 = .GetGuid(0)

                                ' Trim removes leading and trailing spaces from the description
                                ' before it becomes the node text.
                                DescrizioneTipiFlag2 = Trim(.GetString(1))

                                NodoFiglioEsistente = NodoPadre.FirstNode
                                Esiste = False

                                If NodoPadre.FirstNode Is Nothing Then

                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipiFlag2)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPI_FLAG2)
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio.Tag.SIDFlag2 = GuidTipiFlag2

                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                                Else

                                    ' The bounds are read once per row, so the loop runs once per
                                    ' current child; there is no exit on a match, so every child
                                    ' with the same SIDFlag2 is renamed.
                                    For IndiceFiglio As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        ' Both GUIDs are compared as strings; the Tag members are
                                        ' resolved by late binding.
                                        If NodoFiglioEsistente.Tag.SIDFlag2.ToString = GuidTipiFlag2.ToString Then

                                            Esiste = True
                                            NodoFiglio = NodoFiglioEsistente
                                            NodoFiglio.Text = DescrizioneTipiFlag2


                                        End If

                                        NodoFiglioEsistente = NodoFiglioEsistente.NextNode

                                    Next

                                    ' An unmatched row goes after all current children, so
                                    ' existing children are never reordered.
                                    If Not (Esiste) Then
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipiFlag2)
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPI_FLAG2)
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio.Tag.SIDFlag2 = GuidTipiFlag2

                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                                    End If
                                End If

                            Loop

                        End If

                        .Close()

                    End With

                Else

                    ' The listing query failed, so a red access-denied node takes the place of the
                    ' flag list.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO) ' ("Accesso Negato")
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)

                End If

            End If

        Else

            ' Reached only when Open failed; the message shows the exception text captured at that
            ' point.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        Finally
        ' The Nothing check covers an exception thrown before the connection object existed; the
        ' bar is hidden only if this call showed it.
        If CNTipiFlag2 IsNot Nothing Then CNTipiFlag2.Close()
        If (ConProgressBarAggiornata) Then

            ProgressBarCaricamentoDati_internal.Visible = False

        End If

        ' Runs on every exit path, matching the BeginUpdate above, and puts the default cursor
        ' back.
        Albero.EndUpdate()
        Albero.Cursor = Cursors.Default
        End Try

    End Sub

End Class
