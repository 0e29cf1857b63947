' Shows the work notes recorded for one call, identified by organization, call type, reference
' year and call number, in a grid, and lets the user add or delete notes through a context menu.
' CaricaDati must run before the list is read: on the first call it stores the connection settings
' and creates the helper objects, and on every call it stores the call key. The control's Load
' event then calls AggiornaListaWorkInfo, which shows a "not initialized" label if that has not
' happened. Adding and removing go through the SP wrapper and check its error flag; adding reloads
' the whole list, while removing deletes only the selected grid row. Each grid row's Tag carries
' an OggettoWorkInfo350 built from the call key, creation date and unique id, and removal reads it
' back to identify the note.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Public Class ElencoWorkInfo350

    ''' <summary>
    ''' Set by the first InizializzaControllo call and never reset. From then on server, database
    ''' and timeout stay fixed. AggiornaListaWorkInfo checks it to decide between reading data and
    ''' showing the "not initialized" label.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    Private SwPrimaVisualizzazione_internal As Boolean = True


#Region "Proprietà"

    Private NomeServer_internal As String

    Private NomeDataBase_internal As String

    Private ConnectionTimeOut_internal As Short

    ''' <summary>
    ''' Runs the add and remove stored procedures and builds the connection string used by
    ''' AggiornaListaWorkInfo. After each procedure call, its ErroreProcedura and DescrizioneErrore
    ''' hold the outcome.
    ''' </summary>
    Private LogiXSP_internal As SP

    Private ModuliComuni_internal As ModuliComuni.ModuliComuni

    Private ChiaviRegistro_internal As ChiaviRegistro

    Private Icone_internal As Icone

    ''' <summary>
    ''' The four key fields below identify the call. CaricaDati overwrites them on every call. They
    ''' feed the query parameters, the stored procedure arguments and the Tag object of each row.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid

    Private SIDTipoChiamata_internal As Guid

    Private AnnoRiferimento_internal As Short

    Private NumeroChiamata_internal As Integer

#End Region

#Region "Costanti"
    ''' <summary>
    ''' These names are given to the grid columns and later used to find cells by column name.
    ''' Renaming one here changes both places together.
    ''' </summary>
    Const NOME_COLONNA_DATA_CREAZIONE As String = "DataCreazione"
    Const NOME_COLONNA_LOGIN_OPERATORE_CREAZIONE As String = "LoginOperatoreCreazione"
    Const NOME_COLONNA_TESTO_WORKINFO As String = "TestoWorkInfo"
    Const NOME_COLONNA_SWPUBLIC As String = "SwPublic"

    ''' <summary>
    ''' Used only by the error layout, which replaces all the other columns.
    ''' </summary>
    Const NOME_COLONNA_ERRORE As String = "Errore"
#End Region

#Region "Proprietà Colonne"
    ''' <summary>
    ''' Each column object is created once per control and reused. Every rebuild clears the grid's
    ''' Columns and adds these same instances back, setting their properties again.
    ''' </summary>
    Private ColonnaDataCreazione_internal As New DataGridViewTextBoxColumn

    ''' <summary>
    ''' Image-and-text column whose cells expose Testo and Immagine, so the operator login is shown
    ''' next to an icon.
    ''' </summary>
    Private ColonnaLoginOperatoreCreazione_internal As New DataGridViewImageAndTextColumn

    Private ColonnaTestoWorkInfo_internal As New DataGridViewTextBoxColumn

    Private ColonnaSwPublic_internal As New DataGridViewTextBoxColumn

    Private ColonnaErrore_internal As New DataGridViewImageAndTextColumn

#End Region

    ''' <summary>
    ''' Raised just before and just after the add stored procedure, so the host can show and hide a
    ''' busy indicator.
    ''' </summary>
    Public Event MostraClessidra()
    Public Event NascondiClessidra()

    ''' <summary>
    ''' Only the first call has any effect. Example: CaricaDati called with server A, then again
    ''' with server B, keeps using server A, and only the call key changes.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Short)

        If (Not SwControlloInizializzato_internal) Then

            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New SP(ConnectionTimeOut)
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ChiaviRegistro_internal = New ChiaviRegistro
            Icone_internal = New Icone

        End If

    End Sub

    ''' <summary>
    ''' Only stores settings and the call key; it does not read the list. The list refreshes on
    ''' Load, from the refresh menu item, or through an explicit AggiornaListaWorkInfo call.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Short, _
                          ByVal SIDOrganizzazione As Guid, _
                          ByVal SIDTipoChiamata As Guid, _
                          ByVal AnnoRiferimento As Short, _
                          ByVal NumeroChiamata As Integer)

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata

    End Sub

    Private Sub ElencoWorkInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.AggiornaListaWorkInfo()
    End Sub

    ''' <summary>
    ''' Opens the input dialog. Only if it returns True are the note text and public flag passed to
    ''' the add stored procedure. On success the list is reloaded from the database; on failure the
    ''' procedure's error text is shown.
    ''' </summary>
    Public Sub AggiungiNotaLavorazioneAChiamata()

        Dim FormInserimento As New FormInserimentoWorkinfo350
        Dim TestoWorkInfo As String = ""
        Dim swPublic As Boolean = False

        If (FormInserimento.ShowDialogConDati(TestoWorkInfo, swPublic, False)) Then

            RaiseEvent MostraClessidra()

            ' The result is read right after this call through ErroreProcedura, so that flag
            ' reflects this specific add.
            LogiXSP_internal.EseguiProcessoAScalare_SPChiamataAggiungiWorkinfo_ASYNC(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, TestoWorkInfo, swPublic)

            RaiseEvent NascondiClessidra()

            If (LogiXSP_internal.ErroreProcedura) Then

                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Else

                ' A full reload, rather than adding a single row, makes the new note appear in
                ' creation-date order with the operator name as stored.
                Me.AggiornaListaWorkInfo()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Asks for confirmation, then identifies the note from the Tag of the first selected row. A
    ''' row must be selected: the mouse handlers turn off the Remove menu item when the click is not
    ''' on a row.
    ''' </summary>
    Public Sub RimuoviNotaLavorazioneSelezionata()

        If (MsgBox(My.Resources.Confermi_l_eliminazione_della_nota, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes) Then

            Dim OggettoWorkInfo As OggettoWorkInfo350 = CType(GrigliaDati.Rows(GrigliaDati.SelectedRows(0).Index).Tag, OggettoWorkInfo350)

            ' The wait cursor plus DoEvents lets the cursor change paint before the call blocks
            ' the UI thread.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            LogiXSP_internal.EseguiProcessoAScalare_SPChiamataRimuoviWorkinfo_ASYNC(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, OggettoWorkInfo.DataCreazione, OggettoWorkInfo.SIDUnico)

            Me.Cursor = Cursors.Default

            If (LogiXSP_internal.ErroreProcedura) Then

                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Else

                ' On success only the selected row is removed locally. The list is not reread, so
                ' notes added by others since the last load appear only after a refresh.
                GrigliaDati.Rows.Remove(GrigliaDati.SelectedRows(0))

                MsgBox(My.Resources.La_nota_è_stata_eliminata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens a connection, then tries three queries with the same columns and filter, in order: the
    ''' work-log table, the view for calls assigned to my groups, and the view for calls assigned to
    ''' me. The first query that executes supplies the rows. Error texts pile up joined by ". ": if
    ''' the first two fail with A and B and the third succeeds, the list is shown and the errors are
    ''' discarded. If all three fail, the grid shows "A. B. C".
    ''' </summary>
    Public Sub AggiornaListaWorkInfo()

        Dim DataReader As SqlDataReader = Nothing
        Dim SqlCommand As SqlCommand
        Dim SwErrore As Boolean
        Dim StringaErrore As String = ""
        Dim StringaSQL As String = ""
        Dim StringaSQL1 As String = ""
        Dim StringaSQL2 As String = ""

        ' Without initialization there is no connection data. Only the label changes here, and the
        ' grid is left as it was.
        If (Not SwControlloInizializzato_internal) Then

            LabelControlloNonInizializzato.Visible = True
            LabelControlloNonInizializzato.Text = My.Resources.Il_controllo_non_è_inizializzato

        Else

            LabelControlloNonInizializzato.Visible = False

            Dim SqlConnection As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                SqlConnection.Open()

            Catch Ex As Exception
                SwErrore = True
                StringaErrore = Ex.Message
            End Try

            If (Not SwErrore) Then

                ' The column order here must match the ordinal reads below: date 0, unique id 1,
                ' text 2, public flag 3, login 4.
                StringaSQL = "Select DataCreazione, SIDUnico, TestoWorkinfo, SwPublic, suser_sname(SIDOperatoreCreazione)"
                StringaSQL += " from StoricoChiamateWorkLog"
                StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
                StringaSQL &= "   and AnnoRiferimento = @AnnoRiferimento"
                StringaSQL &= "   and NumeroChiamata = @NumeroChiamata"
                StringaSQL += " order by DataCreazione"

                StringaSQL1 = "Select DataCreazione, SIDUnico, TestoWorkinfo, SwPublic, suser_sname(SIDOperatoreCreazione)"
                StringaSQL1 += " from VWListOfTicketsAssignedToMyGroupsWorklog"
                StringaSQL1 &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL1 &= "   and SIDTipoChiamata = @SIDTipoChiamata"
                StringaSQL1 &= "   and AnnoRiferimento = @AnnoRiferimento"
                StringaSQL1 &= "   and NumeroChiamata = @NumeroChiamata"
                StringaSQL1 += " order by DataCreazione"

                StringaSQL2 = "Select DataCreazione, SIDUnico, TestoWorkinfo, SwPublic, suser_sname(SIDOperatoreCreazione)"
                StringaSQL2 += " from VWListOfTicketsAssignedToMeWorklog"
                StringaSQL2 &= " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL2 &= "   and SIDTipoChiamata = @SIDTipoChiamata"
                StringaSQL2 &= "   and AnnoRiferimento = @AnnoRiferimento"
                StringaSQL2 &= "   and NumeroChiamata = @NumeroChiamata"
                StringaSQL2 += " order by DataCreazione"

                ' Each attempt builds a new command and binds the same four parameters, because
                ' parameters belong to one command.
                SqlCommand = New SqlCommand(StringaSQL, SqlConnection)
                Me.AggiungiParametriChiamata(SqlCommand)

                Try
                    DataReader = SqlCommand.ExecuteReader()
                Catch Ex As Exception
                    SwErrore = True
                    StringaErrore = Ex.Message
                End Try

                ' Fallback: runs only when the previous query failed. The flag is cleared first so
                ' it ends up reflecting only this attempt.
                If (SwErrore) Then
                    SwErrore = False
                    SqlCommand = New SqlCommand(StringaSQL1, SqlConnection)
                    Me.AggiungiParametriChiamata(SqlCommand)
                    Try
                        DataReader = SqlCommand.ExecuteReader()
                    Catch Ex As Exception
                        SwErrore = True
                        StringaErrore &= ". " & Ex.Message
                    End Try
                End If

                If (SwErrore) Then
                    SwErrore = False
                    SqlCommand = New SqlCommand(StringaSQL2, SqlConnection)
                    Me.AggiungiParametriChiamata(SqlCommand)
                    Try
                        DataReader = SqlCommand.ExecuteReader()
                    Catch Ex As Exception
                        SwErrore = True
                        StringaErrore &= ". " & Ex.Message
                    End Try
                End If

                ' At this point SwErrore reflects only the last attempt, so it is True only when
                ' all three queries failed.
                If (Not SwErrore) Then

                    ' The header is rebuilt before any row is added, because row filling looks up
                    ' cells by these column names.
                    Me.AggiungiTestataTabellaWorkInfo()

                    With DataReader

                        Dim iFieldCount As Integer
                        Dim DataCreazione As DateTime
                        Dim SIDUnico As Guid
                        Dim TestoWorkInfo As String
                        Dim SwPublic As Boolean
                        Dim LoginOperatoreCreazione As String

                        If (.HasRows) Then

                            While (.Read)

                                ' The ordinal counter restarts at 0 for each record and steps
                                ' through the five selected columns.
                                iFieldCount = 0
                                DataCreazione = .GetDateTime(iFieldCount)
                                iFieldCount += 1
                                SIDUnico = .GetGuid(iFieldCount)
                                iFieldCount += 1
                                TestoWorkInfo = .GetString(iFieldCount).Trim
                                iFieldCount += 1
                                SwPublic = .GetBoolean(iFieldCount)
                                iFieldCount += 1

                                ' suser_sname returns NULL when the creator's SID maps to no
                                ' login. Reading that NULL as a string throws, so the row shows
                                ' "---\---" instead of being lost.
                                Try
                                    LoginOperatoreCreazione = .GetString(iFieldCount).Trim
                                Catch ex As Exception
                                    LoginOperatoreCreazione = "---\---"
                                End Try

                                Me.AggiungiRigaTabellaWorkInfo(DataCreazione, SIDUnico, TestoWorkInfo, SwPublic, LoginOperatoreCreazione)

                            End While

                        End If

                        ' The reader is closed before the connection is closed below, so the
                        ' connection is not closed while a reader is still attached to it.
                        .Close()

                    End With

                Else

                    ' Reached only when all three queries failed. The message then holds every
                    ' collected error.
                    Me.AggiungiTestataAccessoNegato(StringaErrore)

                End If

                SqlConnection.Close()

            Else

                ' Here the connection itself failed to open, so the message is that single
                ' exception text.
                Me.AggiungiTestataAccessoNegato(StringaErrore)

            End If

        End If

    End Sub

    ''' <summary>
    ''' AddWithValue takes the SQL type from each .NET value: the Guids map to uniqueidentifier, the
    ''' Short year to smallint, and the Integer number to int.
    ''' </summary>
    Private Sub AggiungiParametriChiamata(ByVal Comando As SqlCommand)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
        Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_internal)
        Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
        Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
    End Sub

#Region "Elenco WorkInfo"
    ''' <summary>
    ''' Replaces the grid contents with one column and one row showing the error text in red with a
    ''' forbidden icon. The grid is then disabled, so no row can be selected to act on.
    ''' </summary>
    Private Sub AggiungiTestataAccessoNegato(ByVal StringaErrore As String)

        GrigliaDati.Columns.Clear()
        GrigliaDati.Rows.Clear()

        ColonnaErrore_internal.ValueType = "".GetType
        ColonnaErrore_internal.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
        ColonnaErrore_internal.HeaderText = My.Resources.Errore
        ColonnaErrore_internal.Name = NOME_COLONNA_ERRORE
        ColonnaErrore_internal.Visible = True
        ColonnaErrore_internal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
        ColonnaErrore_internal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        GrigliaDati.Columns.Add(ColonnaErrore_internal)

        ' Aggiunta riga.
        Dim IndiceRiga As Integer
        Dim myRow As DataGridViewRow
        Dim TestoCellaErrore As DataGridViewImageAndTextCell

        IndiceRiga = GrigliaDati.Rows.Add()

        myRow = GrigliaDati.Rows(IndiceRiga)

        ' The cell is typed as an image-and-text cell because this column creates that cell type.
        ' This gives access to Testo and Immagine.
        TestoCellaErrore = GrigliaDati.Item(GrigliaDati.Columns(NOME_COLONNA_ERRORE).Index, IndiceRiga)

        TestoCellaErrore.Style.ForeColor = Color.Red
        TestoCellaErrore.Testo = StringaErrore
        TestoCellaErrore.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.DOCUMENTO_VIETATO)

        GrigliaDati.AutoResizeColumns()
        GrigliaDati.Enabled = False

    End Sub

    ''' <summary>
    ''' Builds the note layout in this column order: date, operator, public flag, then text. The
    ''' text column fills the remaining width and wraps, and the row height adapts later in
    ''' AggiungiRigaTabellaWorkInfo.
    ''' </summary>
    Private Sub AggiungiTestataTabellaWorkInfo()

        GrigliaDati.Columns.Clear()
        GrigliaDati.Rows.Clear()

        ColonnaDataCreazione_internal.ValueType = "".GetType
        ColonnaDataCreazione_internal.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
        ColonnaDataCreazione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        ColonnaDataCreazione_internal.HeaderText = My.Resources.Data_creazione
        ColonnaDataCreazione_internal.Name = NOME_COLONNA_DATA_CREAZIONE
        ' The date and time format comes from the registry-backed setting, so the display follows
        ' that configuration rather than the fixed culture format.
        ColonnaDataCreazione_internal.DefaultCellStyle.Format = ChiaviRegistro_internal.FormatoDataOraBreve
        ColonnaDataCreazione_internal.Visible = True
        ColonnaDataCreazione_internal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDataCreazione_internal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        GrigliaDati.Columns.Add(ColonnaDataCreazione_internal)

        ColonnaLoginOperatoreCreazione_internal.ValueType = "".GetType
        ColonnaLoginOperatoreCreazione_internal.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
        ColonnaLoginOperatoreCreazione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        ColonnaLoginOperatoreCreazione_internal.HeaderText = My.Resources.Operatore_creazione
        ColonnaLoginOperatoreCreazione_internal.Name = NOME_COLONNA_LOGIN_OPERATORE_CREAZIONE
        ColonnaLoginOperatoreCreazione_internal.Visible = True
        ColonnaLoginOperatoreCreazione_internal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
        ColonnaLoginOperatoreCreazione_internal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        GrigliaDati.Columns.Add(ColonnaLoginOperatoreCreazione_internal)

        ' A Boolean value type in a text box column shows the flag as text rather than as a check
        ' box.
        ColonnaSwPublic_internal.ValueType = New Boolean().GetType
        ColonnaSwPublic_internal.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
        ColonnaSwPublic_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        ColonnaSwPublic_internal.HeaderText = My.Resources.Pubblica
        ColonnaSwPublic_internal.Name = NOME_COLONNA_SWPUBLIC
        ColonnaSwPublic_internal.Visible = True
        ColonnaSwPublic_internal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
        ColonnaSwPublic_internal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        GrigliaDati.Columns.Add(ColonnaSwPublic_internal)

        ColonnaTestoWorkInfo_internal.ValueType = "".GetType
        ColonnaTestoWorkInfo_internal.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
        ColonnaTestoWorkInfo_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        ColonnaTestoWorkInfo_internal.DefaultCellStyle.WrapMode = DataGridViewTriState.True
        ColonnaTestoWorkInfo_internal.HeaderText = My.Resources.WorkInfo
        ColonnaTestoWorkInfo_internal.Name = NOME_COLONNA_TESTO_WORKINFO
        ColonnaTestoWorkInfo_internal.Visible = True
        ColonnaTestoWorkInfo_internal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        ColonnaTestoWorkInfo_internal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        GrigliaDati.Columns.Add(ColonnaTestoWorkInfo_internal)

        GrigliaDati.AutoResizeColumns()
        ' Re-enables the grid, which the error layout may have disabled on an earlier load.
        GrigliaDati.Enabled = True

    End Sub

    ''' <summary>
    ''' Appends one note row. Its Tag carries the full call key plus creation date and unique id,
    ''' which is exactly what RimuoviNotaLavorazioneSelezionata passes to the remove procedure.
    ''' </summary>
    Private Sub AggiungiRigaTabellaWorkInfo(ByVal DataCreazione As DateTime, _
                                            ByVal SIDUnico As Guid, _
                                            ByVal TestoWorkInfo As String, _
                                            ByVal SwPublic As Boolean, _
                                            ByVal LoginOperatoreCreazione As String)

        Dim IndiceRiga As Integer
        Dim myRow As DataGridViewRow
        Dim TestoCellaLoginOperatoreCreazione As DataGridViewImageAndTextCell

        IndiceRiga = GrigliaDati.Rows.Add()

        myRow = GrigliaDati.Rows(IndiceRiga)
        myRow.Tag = New OggettoWorkInfo350(SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal, DataCreazione, SIDUnico)

        GrigliaDati.Item(GrigliaDati.Columns(NOME_COLONNA_DATA_CREAZIONE).Index, IndiceRiga).Value = DataCreazione

        TestoCellaLoginOperatoreCreazione = GrigliaDati.Item(GrigliaDati.Columns(NOME_COLONNA_LOGIN_OPERATORE_CREAZIONE).Index, IndiceRiga)

        TestoCellaLoginOperatoreCreazione.Testo = LoginOperatoreCreazione
        ' Every row uses the same operator icon, including rows whose login fell back to the
        ' placeholder.
        TestoCellaLoginOperatoreCreazione.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OPERATORE)

        GrigliaDati.Item(GrigliaDati.Columns(NOME_COLONNA_TESTO_WORKINFO).Index, IndiceRiga).Value = TestoWorkInfo
        GrigliaDati.Item(GrigliaDati.Columns(NOME_COLONNA_SWPUBLIC).Index, IndiceRiga).Value = SwPublic

        ' Recomputes all row heights after each addition, so wrapped note text is shown in full.
        GrigliaDati.AutoResizeRows()

    End Sub
#End Region

    ''' <summary>
    ''' Counts grid rows as displayed. In the error layout this is 1 even though no note was read.
    ''' </summary>
    Public ReadOnly Property NumeroRighe() As Integer
        Get
            Return GrigliaDati.Rows.Count
        End Get
    End Property

#Region "Gestione GrigliaDati"

    Private Sub GrigliaDati_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaDati.CellContentClick

    End Sub

#End Region

#Region "Gestione ToolStripMenu"

    ''' <summary>
    ''' The three menu items below delegate to the public methods, so a host can trigger the same
    ''' actions without the menu.
    ''' </summary>
    Private Sub MenuStripWorkinfoAggiungi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripWorkinfoAggiungi.Click
        Me.AggiungiNotaLavorazioneAChiamata()
    End Sub

    Private Sub MenuStripWorkinfoAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripWorkinfoAggiorna.Click
        Me.AggiornaListaWorkInfo()
    End Sub

    Private Sub MenuStripWorkinfoRimuovi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripWorkinfoRimuovi.Click
        Me.RimuoviNotaLavorazioneSelezionata()
    End Sub

#End Region

#Region "Gestione Eventi Mouse"

    ''' <summary>
    ''' Gives the control focus and selects the clicked row, so Remove acts on the row under the
    ''' mouse. A header click has RowIndex -1, and Remove is then disabled.
    ''' </summary>
    Private Sub GrigliaDati_CellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GrigliaDati.CellMouseDown

        Me.Select()

        If (e.RowIndex >= 0) Then

            GrigliaDati.Rows(e.RowIndex).Selected = True
            MenuStripWorkinfoAggiungi.Enabled = True
            MenuStripWorkinfoAggiorna.Enabled = True
            MenuStripWorkinfoRimuovi.Enabled = True

        Else

            MenuStripWorkinfoAggiungi.Enabled = True
            MenuStripWorkinfoAggiorna.Enabled = True
            MenuStripWorkinfoRimuovi.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' When no child control of the grid is at the click point, Remove is disabled while Add and
    ''' Refresh stay enabled.
    ''' </summary>
    Private Sub GrigliaDati_MouseDown(ByVal sender As System.Object, _
                                      ByVal e As System.Windows.Forms.MouseEventArgs) Handles GrigliaDati.MouseDown

        Dim pt As Point
        pt.X = e.X
        pt.Y = e.Y

        If (GrigliaDati.GetChildAtPoint(pt) Is Nothing) Then

            MenuStripWorkinfoAggiungi.Enabled = True
            MenuStripWorkinfoAggiorna.Enabled = True
            MenuStripWorkinfoRimuovi.Enabled = False

        End If

    End Sub
#End Region

End Class
