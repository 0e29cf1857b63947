' A Windows Forms user control that reads the work-log entries of one call from SQL Server and
' lists them in the grid GrigliaDati. CaricaListaWorkInfoInChiamata saves the connection settings
' and the call key in fields and runs one parameterized query. On success it rebuilds the columns
' with AggiungiTestataTabellaWorkInfo and adds one row per record through
' AggiungiRigaTabellaWorkInfo. On failure it replaces the grid with a single disabled error cell
' through AggiungiTestataAccessoNegato. Double-clicking a row hands the saved fields and the grid
' to FormProprietàWorkInfo302 and then reloads from those same fields, so a load must have run
' first.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports System.Drawing


Public Class ElencoWorkInfo302
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Connection settings, saved on every load and reused as they stand when
    ''' VisualizzaWorkInfoInChiamata reloads the list.
    ''' </summary>
    Dim NomeServer_internal As String
    Dim NomeDataBase_internal As String
    Dim ConnectionTimeOut_internal As Int16
    Dim VersioneDataBase_internal As System.Version
    ''' <summary>
    ''' Organization, year and call number together select the call: they are the three query
    ''' parameters and are also copied into every row's Tag object.
    ''' </summary>
    Dim SIDOrganizzazione_internal As Guid
    Dim AnnoRiferimento_internal As Int16
    Dim NumeroChiamata_internal As Int32

    ''' <summary>
    ''' The column objects are created once per control and reused: each rebuild clears the grid's
    ''' columns and adds these same instances again, so settings made on them persist between loads.
    ''' </summary>
    Dim ColonnaErrore_internal As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaDataCreazione_internal As New System.Windows.Forms.DataGridViewTextBoxColumn
    Dim ColonnaDescrizioneGruppoSupporto_internal As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneOperatoreCreazione_internal As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneTipoWorkInfo_internal As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaTestoWorkInfo_internal As New System.Windows.Forms.DataGridViewTextBoxColumn
    Dim ColonnaLoginOperatoreModifica_internal As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaDataModifica_internal As New System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Stays empty until the first load. It is assigned at the start of each load, before the
    ''' header is built, so both date columns pick up the new format.
    ''' </summary>
    Dim StringaFormatoDataOraBreve_internal As String = ""

    ''' <summary>
    ''' True until the first Paint, which clears it and fits the grid to its content once.
    ''' </summary>
    Dim SwPrimaVisualizzazione_internal As Boolean = True

    ''' <summary>
    ''' The three reads that can fail (connection open, query execution, and the description and
    ''' login columns) are each wrapped so that a failure ends in a message rather than an
    ''' exception. Column ordinals 0 to 9 follow the order of the SELECT list. Changing that list
    ''' means changing every Get call below.
    ''' </summary>
    Public Sub CaricaListaWorkInfoInChiamata(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Int16, ByVal VersioneDB As Version, ByVal Organizzazione As Guid, ByVal Anno As Int16, ByVal Numero As Int32, ByVal ShortDateTimeFormat As String)
        Dim Errore As Boolean
        Dim StringaErrore As String = ""
        Dim CanConn As SqlClient.SqlConnection
        Dim CanCommand As SqlClient.SqlCommand
        Dim ChiamateReader As SqlClient.SqlDataReader = Nothing
        Dim Sql As String = ""

        Dim DataCreazioneRecord As Date
        Dim GruppoSupportoRecord As Guid
        Dim DescrizioneGruppoSupportoRecord As String = ""

        Dim OperatoreRecord As Guid
        Dim DescrizioneOperatoreRecord As String = ""

        Dim TipoWorkInfoRecord As Guid
        Dim DescrizioneTipoWorkInfoRecord As String = ""
        Dim TestoWorkInfoRecord As String
        Dim DataModifica As Date
        Dim LoginOperatoreModifica As String

        StringaFormatoDataOraBreve_internal = ShortDateTimeFormat

        NomeServer_internal = Server
        NomeDataBase_internal = DataBase
        ConnectionTimeOut_internal = ConnTimeOut
        VersioneDataBase_internal = VersioneDB
        ' The SP object is built only to produce the connection string from the server and
        ' database names.
        Dim StoredProcedures As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        SIDOrganizzazione_internal = Organizzazione
        AnnoRiferimento_internal = Anno
        NumeroChiamata_internal = Numero


        'apriamo la connessione
        CanConn = New SqlClient.SqlConnection(StoredProcedures.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' An open failure sets Errore and keeps the message, which the final Else shows in the
        ' grid.
        Try
            CanConn.Open()
        Catch ex As Exception
            Errore = True
            StringaErrore = ex.Message
        End Try
        If Not Errore Then
            ' The group and operator tables are joined with left outer joins, so a log row still
            ' appears when its group or operator has no match; those descriptions then come back
            ' NULL. The type table uses an inner join, so a row whose type is not found is left
            ' out.
            Sql = "Select DataCreazione, StoricoChiamateWorkLog.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
            Sql &= " StoricoChiamateWorkLog.SIDOperatore, GruppiSupportoOperatori.DescrizioneOperatore,"
            Sql &= " StoricoChiamateWorkLog.SIDTipoWorkInfo, TipiWorkInfo.DescrizioneTipoWorkInfo, TestoWorkInfo,"
            ' suser_sname turns the modifying operator's SID into a login name. It can return
            ' NULL, which column 8 handles below.
            Sql &= " suser_sname(StoricoChiamateWorkLog.SIDOperatoreModifica), StoricoChiamateWorkLog.DataModifica"
            Sql &= " from StoricoChiamateWorkLog"
            Sql &= " left outer join GruppiSupporto"
            Sql &= "   on StoricoChiamateWorkLog.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
            Sql &= "   and StoricoChiamateWorkLog.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
            Sql &= " left outer join GruppiSupportoOperatori"
            Sql &= "   on StoricoChiamateWorkLog.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
            Sql &= "   and StoricoChiamateWorkLog.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
            Sql &= "   and StoricoChiamateWorkLog.SIDOperatore = GruppiSupportoOperatori.SIDOperatore"
            Sql &= " inner join TipiWorkInfo"
            Sql &= "   on StoricoChiamateWorkLog.SIDOrganizzazione = TipiWorkInfo.SIDOrganizzazione"
            Sql &= "   and StoricoChiamateWorkLog.SIDTipoWorkInfo = TipiWorkInfo.SIDTipoWorkInfo"
            ' The call key is passed as parameters rather than concatenated into the SQL text.
            Sql &= " where StoricoChiamateWorkLog.SIDOrganizzazione = @SIDOrganizzazione"
            Sql &= "   and StoricoChiamateWorkLog.AnnoRiferimento = @AnnoRiferimento"
            Sql &= "   and StoricoChiamateWorkLog.NumeroChiamata = @NumeroChiamata"
            CanCommand = New SqlClient.SqlCommand(Sql, CanConn)
            CanCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            CanCommand.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_internal)
            CanCommand.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_internal)
            ' If execution fails, the error grid is shown, and the connection is still closed
            ' after the If.
            Try
                ChiamateReader = CanCommand.ExecuteReader()
            Catch ex As Exception
                Errore = True
                StringaErrore = ex.Message
            End Try
            If Not Errore Then
                ' The header is built before reading because AggiungiRigaTabellaWorkInfo finds
                ' cells by these column names. An empty result leaves an enabled grid with headers
                ' and no rows.
                AggiungiTestataTabellaWorkInfo()
                With ChiamateReader
                    If .HasRows Then
                        While .Read()
                            ' Only the two descriptions and the login are guarded. The dates, the
                            ' Guids, the type description and the text are read directly and are
                            ' expected to be non-null.
                            DataCreazioneRecord = .GetDateTime(0)

                            GruppoSupportoRecord = .GetGuid(1)
                            Try
                                ' GetString throws on a NULL from the left join. The catch turns
                                ' that into the placeholder "[---]".
                                DescrizioneGruppoSupportoRecord = Trim(.GetString(2))
                            Catch ex As Exception
                                DescrizioneGruppoSupportoRecord = "[---]"
                            End Try

                            OperatoreRecord = .GetGuid(3)
                            Try
                                DescrizioneOperatoreRecord = Trim(.GetString(4))
                            Catch ex As Exception
                                DescrizioneOperatoreRecord = "[---]"
                            End Try

                            TipoWorkInfoRecord = .GetGuid(5)
                            DescrizioneTipoWorkInfoRecord = Trim(.GetString(6))
                            TestoWorkInfoRecord = Trim(.GetString(7))
                            Try
                                ' A NULL from suser_sname becomes the placeholder "---\---".
                                LoginOperatoreModifica = Trim(.GetString(8))
                            Catch ex As Exception
                                LoginOperatoreModifica = "---\---"
                            End Try
                            DataModifica = .GetDateTime(9)
                            ' These checks run after the descriptions are read. A system group or
                            ' type therefore shows the resource text whatever the join returned.
                            If GruppoSupportoRecord = GUID_SISTEMA Then DescrizioneGruppoSupportoRecord = My.Resources.Gruppo_di_supporto_non_definito
                            If TipoWorkInfoRecord = GUID_SISTEMA Then DescrizioneTipoWorkInfoRecord = My.Resources.Tipo_WorkInfo_non_definito
                            AggiungiRigaTabellaWorkInfo(DataCreazioneRecord, GruppoSupportoRecord, DescrizioneGruppoSupportoRecord, OperatoreRecord, DescrizioneOperatoreRecord, TipoWorkInfoRecord, DescrizioneTipoWorkInfoRecord, TestoWorkInfoRecord, LoginOperatoreModifica, DataModifica)
                        End While
                    End If
                    ' The reader is closed inside the success branch, before CanConn.Close further
                    ' down.
                    .Close()
                End With
            Else
                AggiungiTestataAccessoNegato(StringaErrore)
            End If
            CanConn.Close()
        Else
            AggiungiTestataAccessoNegato(StringaErrore)
        End If
    End Sub

    ''' <summary>
    ''' Shows a failure as a grid with one column and one row. The DirectCast relies on the Errore
    ''' column producing DataGridViewImageAndTextCell cells.
    ''' </summary>
    Private Sub AggiungiTestataAccessoNegato(ByVal StringaErrore As String)
        Dim RigaAggiunta As Integer
        Dim CellaAggiunta As DataGridViewCell
        Dim CellaCustom As DataGridViewImageAndTextCell
        Dim NuovaRiga As DataGridViewRow
        Dim Icone As LanleRix.IconeHardware.Icone = New LanleRix.IconeHardware.Icone

        ' Clearing both columns and rows removes any earlier list before the single error column
        ' is added.
        GrigliaDati.Columns.Clear()
        GrigliaDati.Rows.Clear()

        ColonnaErrore_internal.ValueType = GetType(System.String)
        ' FontStyle.Regular is zero, so the Or leaves the grid's style unchanged and the column
        ' gets a copy of the grid font.
        ColonnaErrore_internal.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
        ColonnaErrore_internal.HeaderText = My.Resources.Errore
        ColonnaErrore_internal.Name = "Errore"
        ColonnaErrore_internal.Visible = True
        ColonnaErrore_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaErrore_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDati.Columns.Add(ColonnaErrore_internal)

        RigaAggiunta = GrigliaDati.Rows.Add()
        NuovaRiga = GrigliaDati.Rows.Item(RigaAggiunta)

        CellaAggiunta = Nothing
        CellaCustom = Nothing
        ' The cell is found through the column name set just above, so the name and this lookup
        ' must match.
        CellaAggiunta = GrigliaDati.Item(GrigliaDati.Columns("Errore").Index, RigaAggiunta)
        With CellaAggiunta
            .Style.ForeColor = Drawing.Color.Red
        End With
        CellaCustom = DirectCast(CellaAggiunta, LanleRix.ImageControls.DataGridViewImageAndTextCell)
        With CellaCustom
            .Testo = StringaErrore
            .Immagine = Icone.ImageListDinamica.Images(Icone.DOCUMENTO_VIETATO)
        End With

        GrigliaDati.AutoResizeColumns()
        ' The grid stays disabled so the error row cannot be double-clicked.
        ' AggiungiTestataTabellaWorkInfo enables it again on the next successful load.
        GrigliaDati.Enabled = False
    End Sub

    ''' <summary>
    ''' Rebuilds the seven columns in display order. Each Name is the key
    ''' AggiungiRigaTabellaWorkInfo uses to find cells, so renaming one requires the same change
    ''' there.
    ''' </summary>
    Private Sub AggiungiTestataTabellaWorkInfo()
        GrigliaDati.Columns.Clear()
        GrigliaDati.Rows.Clear()
        With ColonnaDataCreazione_internal
            .ValueType = GetType(System.String)
            .DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
            .HeaderText = My.Resources.Data_creazione
            .Name = "DataCreazione"
            ' Uses the format saved by the load that called this method.
            .DefaultCellStyle.Format = StringaFormatoDataOraBreve_internal
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
            ' The creation and modification dates are aligned top-right, unlike the text columns.
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
        End With
        GrigliaDati.Columns.Add(ColonnaDataCreazione_internal)

        With ColonnaDescrizioneGruppoSupporto_internal
            .ValueType = GetType(System.String)
            .DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
            .HeaderText = My.Resources.Gruppo_supporto
            .Name = "DescrizioneGruppoSupporto"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDati.Columns.Add(ColonnaDescrizioneGruppoSupporto_internal)

        With ColonnaDescrizioneOperatoreCreazione_internal
            .ValueType = GetType(System.String)
            .DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
            .HeaderText = My.Resources.Operatore_creazione
            .Name = "DescrizioneOperatoreCreazione"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDati.Columns.Add(ColonnaDescrizioneOperatoreCreazione_internal)

        With ColonnaDescrizioneTipoWorkInfo_internal
            .ValueType = GetType(System.String)
            .DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
            .HeaderText = My.Resources.Tipo
            .Name = "DescrizioneTipoWorkInfo"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDati.Columns.Add(ColonnaDescrizioneTipoWorkInfo_internal)

        With ColonnaTestoWorkInfo_internal
            .ValueType = GetType(System.String)
            .DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
            .HeaderText = My.Resources.WorkInfo
            .Name = "TestoWorkInfo"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDati.Columns.Add(ColonnaTestoWorkInfo_internal)

        With ColonnaLoginOperatoreModifica_internal
            .ValueType = GetType(System.String)
            .DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
            .HeaderText = My.Resources.Operatore_modifica
            .Name = "LoginOperatoreModifica"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        GrigliaDati.Columns.Add(ColonnaLoginOperatoreModifica_internal)

        With ColonnaDataModifica_internal
            .ValueType = GetType(System.String)
            .DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
            .HeaderText = My.Resources.Ultima_modifica
            .Name = "DataModifica"
            .DefaultCellStyle.Format = StringaFormatoDataOraBreve_internal
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight
        End With
        GrigliaDati.Columns.Add(ColonnaDataModifica_internal)

        ' Fitting here sizes an empty grid to its headers, which matters when the query returns no
        ' rows.
        GrigliaDati.AutoResizeColumns()
        GrigliaDati.AutoResizeRows()
        GrigliaDati.Enabled = True
    End Sub

    ''' <summary>
    ''' Adds one row for a log entry. The row's Tag holds an OggettoWorkInfo302 built from the call
    ''' key plus the creation date, group, operator and type, which the double-click handler reads
    ''' back. A new Icone is created per row to supply the images.
    ''' </summary>
    Private Sub AggiungiRigaTabellaWorkInfo(ByVal DataCreazione As Date, ByVal GruppoSupporto As Guid, ByVal DescrizioneGruppoSupporto As String, ByVal Operatore As Guid, ByVal DescrizioneOperatore As String, ByVal TipoWorkInfo As Guid, ByVal DescrizioneTipoWorkInfo As String, ByVal TestoWorkInfo As String, ByVal LoginOperatoreModifica As String, ByVal DataModifica As Date)
        Dim RigaAggiunta As Integer
        Dim CellaAggiunta As DataGridViewCell
        Dim CellaCustom As DataGridViewImageAndTextCell
        Dim Icone As LanleRix.IconeHardware.Icone = New LanleRix.IconeHardware.Icone

        'inseriamo una nuova riga
        RigaAggiunta = GrigliaDati.Rows.Add()

        ' The Tag is set before the cells are filled, so each row carries its key even if a later
        ' cell assignment throws.
        GrigliaDati.Rows.Item(RigaAggiunta).Tag = New LanleRix.StoredProcedures.OggettoWorkInfo302(SIDOrganizzazione_internal, AnnoRiferimento_internal, NumeroChiamata_internal, DataCreazione, GruppoSupporto, Operatore, TipoWorkInfo)
        ColonnaLoginOperatoreModifica_internal.Name = "LoginOperatoreModifica"
        ColonnaDataModifica_internal.Name = "DataModifica"

        'data creazione
        CellaAggiunta = GrigliaDati.Item(GrigliaDati.Columns("DataCreazione").Index, RigaAggiunta)
        CellaAggiunta.Value = DataCreazione

        CellaCustom = Nothing
        CellaAggiunta = GrigliaDati.Item(GrigliaDati.Columns("DescrizioneGruppoSupporto").Index, RigaAggiunta)
        ' The image-and-text columns have no Value to set; text and icon go through the custom
        ' cell's Testo and Immagine.
        CellaCustom = DirectCast(CellaAggiunta, LanleRix.ImageControls.DataGridViewImageAndTextCell)
        CellaCustom.Testo = DescrizioneGruppoSupporto
        CellaCustom.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_GRUPPOSUPPORTO)

        CellaCustom = Nothing
        CellaAggiunta = GrigliaDati.Item(GrigliaDati.Columns("DescrizioneOperatoreCreazione").Index, RigaAggiunta)
        CellaCustom = DirectCast(CellaAggiunta, LanleRix.ImageControls.DataGridViewImageAndTextCell)
        CellaCustom.Testo = DescrizioneOperatore
        CellaCustom.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_OPERATORE)

        CellaCustom = Nothing
        CellaAggiunta = GrigliaDati.Item(GrigliaDati.Columns("DescrizioneTipoWorkInfo").Index, RigaAggiunta)
        CellaCustom = DirectCast(CellaAggiunta, LanleRix.ImageControls.DataGridViewImageAndTextCell)
        CellaCustom.Testo = DescrizioneTipoWorkInfo
        CellaCustom.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_LOG)

        CellaAggiunta = GrigliaDati.Item(GrigliaDati.Columns("DataCreazione").Index, RigaAggiunta)
        CellaAggiunta.Value = DataCreazione

        ' Text longer than 100 characters after trimming is cut to its first 50 plus "...". For
        ' example, 120 characters show as 53, while an 80-character text is shown whole.
        If Len(Trim(TestoWorkInfo)) > 100 Then
            TestoWorkInfo = Strings.Left(Trim(TestoWorkInfo), 50) & "..."
        End If
        CellaAggiunta = GrigliaDati.Item(GrigliaDati.Columns("TestoWorkInfo").Index, RigaAggiunta)
        CellaAggiunta.Value = TestoWorkInfo

        CellaCustom = Nothing
        CellaAggiunta = GrigliaDati.Item(GrigliaDati.Columns("LoginOperatoreModifica").Index, RigaAggiunta)
        CellaCustom = DirectCast(CellaAggiunta, LanleRix.ImageControls.DataGridViewImageAndTextCell)
        ' The operator icon is reused for the login of the last modifier.
        CellaCustom.Testo = LoginOperatoreModifica
        CellaCustom.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_OPERATORE)

        CellaAggiunta = GrigliaDati.Item(GrigliaDati.Columns("DataModifica").Index, RigaAggiunta)
        CellaAggiunta.Value = DataModifica

        ' The grid is refitted after every added row, so the sizes match the content once the read
        ' loop ends.
        GrigliaDati.AutoResizeRows()
        GrigliaDati.AutoResizeColumns()
    End Sub

    ''' <summary>
    ''' Runs only on the first Paint: the flag is cleared before resizing, so later paints do
    ''' nothing here.
    ''' </summary>
    Private Sub ElencoWorkInfo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If SwPrimaVisualizzazione_internal Then
            SwPrimaVisualizzazione_internal = False
            GrigliaDati.AutoResizeColumns()
            GrigliaDati.AutoResizeRows()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the grid anchored at the top-left and sized to the whole control on every resize.
    ''' </summary>
    Private Sub ElencoWorkInfo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        GrigliaDati.Top = 0
        GrigliaDati.Left = 0
        GrigliaDati.Width = Me.Width
        GrigliaDati.Height = Me.Height
    End Sub

    ''' <summary>
    ''' Passes the saved connection settings, the saved call key and the grid itself to the property
    ''' form. It then reloads the full list with the same saved values, so the grid reflects any
    ''' change made in the form.
    ''' </summary>
    Public Sub VisualizzaWorkInfoInChiamata(ByVal Organizzazione As Guid, ByVal Anno As Int16, ByVal Numero As Int32, ByVal Data As Date)
        Dim FP As New FormProprietàWorkInfo302
        FP.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione_internal, AnnoRiferimento_internal, NumeroChiamata_internal, GrigliaDati)
        CaricaListaWorkInfoInChiamata(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SIDOrganizzazione_internal, AnnoRiferimento_internal, NumeroChiamata_internal, StringaFormatoDataOraBreve_internal)
    End Sub

    ''' <summary>
    ''' Reads the entry from the current row's Tag. If there is no current row or the Tag is not an
    ''' OggettoWorkInfo302, the catch sets Errore and nothing opens. A RowIndex of -1 (the header)
    ''' is also ignored.
    ''' </summary>
    Private Sub GrigliaDati_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaDati.CellDoubleClick
        Dim Errore As Boolean = False
        Dim WorkInfoDaAprire As OggettoWorkInfo302
        Try
            WorkInfoDaAprire = GrigliaDati.CurrentRow.Tag
        Catch ex As Exception
            Errore = True
        End Try
        If Errore = False Then
            If e.RowIndex >= 0 Then
                VisualizzaWorkInfoInChiamata(SIDOrganizzazione_internal, AnnoRiferimento_internal, NumeroChiamata_internal, WorkInfoDaAprire.DataCreazione)
            End If
        End If
    End Sub


    ''' <summary>
    ''' Counts the grid's rows as they stand. After a failed load it returns 1, because of the error
    ''' row.
    ''' </summary>
    Public ReadOnly Property NumeroRighe() As Integer
        Get
            Return GrigliaDati.Rows.Count
        End Get
    End Property

    Private Sub ElencoWorkInfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub GrigliaDati_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrigliaDati.CellContentClick

    End Sub
End Class
