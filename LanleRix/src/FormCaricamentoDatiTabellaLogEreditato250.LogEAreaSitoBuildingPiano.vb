' Fills a log grid on this form and resolves, one level at a time, the chain of Area, Sito,
' Building and Piano records under an organization, creating any record that is missing.
' ScriviIntestazioneLog must run first, because it rebuilds GrigliaDatiVB with the three named
' columns that ScriviRigaLog looks up by name for every row it appends. Each CreaAggiorna function
' opens its own SqlConnection from NomeServer_internal and NomeDataBase_internal and looks the
' record up by its parent GUIDs and description. When nothing is found, it calls the matching
' stored-procedure wrapper and then re-runs the same lookup to obtain the new GUID. The GUID
' returned ByRef by one level is a parent key of the next, and an Area equal to GUID_SISTEMA makes
' every lower level return GUID_SISTEMA without touching the database. PrimoCampo and TuttoIlResto
' split a tab-separated line into its first field and the remainder.
Partial Public Class FormCaricamentoDatiTabellaLogEreditato250
    Inherits LanleRix.FormMDIChildGenerico

    ''' <summary>
    ''' Returns the characters before the first tab and drops every double-quote character on the
    ''' way; with no tab the whole string is scanned. For a quoted x followed by a tab and y the
    ''' result is x without the quotes, and an empty or Nothing string yields an empty string
    ''' because Len returns 0 and the loop never runs.
    ''' </summary>
    Private Function PrimoCampo(ByVal Stringa As String) As String

        Dim Indice As Integer
        Dim StringaTmp As String

        StringaTmp = ""

        ' Mid is 1-based, so Indice runs from 1 to Len inclusive; Exit For stops at the tab so
        ' later fields are never copied.
        For Indice = 1 To Len(Stringa)
            If Mid(Stringa, Indice, 1) = vbTab Then
                Exit For
            Else
                If Not Mid(Stringa, Indice, 1) = """" Then
                    StringaTmp = StringaTmp & Mid(Stringa, Indice, 1)
                End If
            End If
        Next
        PrimoCampo = StringaTmp
    End Function

    ''' <summary>
    ''' Returns what follows the first tab, with quotes kept, or an empty string when there is no
    ''' tab. For the five characters a, b, tab, c, d the loop stops with Indice = 3 and Right takes
    ''' the last 5 - 3 = 2 characters, cd.
    ''' </summary>
    Private Function TuttoIlResto(ByVal Stringa As String) As String

        Dim Indice As Integer

        Indice = 1

        ' The Indice < Len bound stops the scan on the last character when no tab exists, so
        ' Indice ends at Len and Right then takes zero characters; a trailing tab gives the same
        ' empty result.
        Do While (Not Mid(Stringa, Indice, 1) = vbTab) And Indice < Len(Stringa)
            Indice = Indice + 1
        Loop
        ' The length check keeps Right from getting a negative count: for an empty string the loop
        ' leaves Indice at 1, and Len - Indice would be -1.
        If Len(Stringa) > 0 Then
            TuttoIlResto = Strings.Right(Stringa, Len(Stringa) - Indice)
        Else
            TuttoIlResto = ""
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the grid as a three-column log of line number, level (an image-and-text cell) and
    ''' message. The Name values NumeroRiga, TipoMessaggio and Messaggio are the keys ScriviRigaLog
    ''' uses to find cells, so renaming one here without changing it there breaks every log write.
    ''' </summary>
    Private Sub ScriviIntestazioneLog()

        Dim NuovaColonnaNumeroRiga As New System.Windows.Forms.DataGridViewTextBoxColumn
        Dim NuovaColonnaTipoMessaggio As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim NuovaColonnaMessaggio As New System.Windows.Forms.DataGridViewTextBoxColumn

        ' Clearing first means a repeated call discards the earlier columns instead of appending a
        ' second set.
        GrigliaDatiVB.Columns.Clear()

        'NumeroRiga
        NuovaColonnaNumeroRiga.ValueType = (CType(0, Long)).GetType
        ' FontStyle.Regular is zero, so the Or keeps the grid's own style; each column gets a new
        ' Font built from the grid font.
        NuovaColonnaNumeroRiga.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, CType(GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular, System.Drawing.FontStyle))
        NuovaColonnaNumeroRiga.DefaultCellStyle.Format = ""
        NuovaColonnaNumeroRiga.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        NuovaColonnaNumeroRiga.HeaderText = My.Resources.Riga
        NuovaColonnaNumeroRiga.Name = "NumeroRiga"
        NuovaColonnaNumeroRiga.Visible = True
        NuovaColonnaNumeroRiga.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Sorting is disabled so rows stay in the order they were logged.
        NuovaColonnaNumeroRiga.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(NuovaColonnaNumeroRiga)

        'TipoMessaggio
        NuovaColonnaTipoMessaggio.ValueType = ("").GetType
        NuovaColonnaTipoMessaggio.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, CType(GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular, System.Drawing.FontStyle))
        NuovaColonnaTipoMessaggio.DefaultCellStyle.Format = ""
        NuovaColonnaTipoMessaggio.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        NuovaColonnaTipoMessaggio.HeaderText = My.Resources.Livello
        NuovaColonnaTipoMessaggio.Name = "TipoMessaggio"
        NuovaColonnaTipoMessaggio.Visible = True
        NuovaColonnaTipoMessaggio.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        NuovaColonnaTipoMessaggio.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(NuovaColonnaTipoMessaggio)

        'Messaggio
        NuovaColonnaMessaggio.ValueType = ("").GetType
        NuovaColonnaMessaggio.DefaultCellStyle.Font = New System.Drawing.Font(GrigliaDatiVB.Font, CType(GrigliaDatiVB.Font.Style Or System.Drawing.FontStyle.Regular, System.Drawing.FontStyle))
        NuovaColonnaMessaggio.DefaultCellStyle.Format = ""
        NuovaColonnaMessaggio.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        NuovaColonnaMessaggio.HeaderText = My.Resources.Messaggio
        NuovaColonnaMessaggio.Name = "Messaggio"
        NuovaColonnaMessaggio.Visible = True
        NuovaColonnaMessaggio.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        NuovaColonnaMessaggio.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(NuovaColonnaMessaggio)

    End Sub

    ''' <summary>
    ''' Appends one row to the log grid. NumeroRiga goes in the first column, the level picks both a
    ''' localized label and an icon from IconeHardware.Icone, and StringaRiga goes in the message
    ''' column. It requires ScriviIntestazioneLog to have run, since columns are located by name and
    ''' the level cell is assigned to a DataGridViewImageAndTextCell variable.
    ''' </summary>
    Private Sub ScriviRigaLog(ByVal NumeroRiga As Int64, ByVal TipoRiga As TipoRigaLog, ByVal StringaRiga As String)

        Dim NuovaImmagineCella As LanleRix.ImageControls.DataGridViewImageAndTextCell
        Dim NuovaReiga As Integer
        Dim ImageList As New LanleRix.IconeHardware.Icone
        ' Five spaces appended after each level label in the TipoMessaggio cell.
        Dim SPAZIATURA As String = "     "

        ' Rows.Add returns the zero-based index of the new row, which addresses its cells below
        ' and also drives the resize schedule at the end.
        NuovaReiga = GrigliaDatiVB.Rows.Add()

        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item("NumeroRiga").Index, NuovaReiga).Value = NumeroRiga
        NuovaImmagineCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item("TipoMessaggio").Index, NuovaReiga)
        ' Only the three listed levels fill the level cell; any other TipoRigaLog value leaves it
        ' without text or image.
        Select Case TipoRiga
            Case TipoRigaLog.RIGA_INFO
                NuovaImmagineCella.Testo = My.Resources.Info & SPAZIATURA
                NuovaImmagineCella.Immagine = ImageList.ImageListDinamica.Images(ImageList.IMMAGINE_LOG_INFO)
            Case TipoRigaLog.RIGA_WARNING
                NuovaImmagineCella.Value = My.Resources.Avviso & SPAZIATURA
                NuovaImmagineCella.Immagine = ImageList.ImageListDinamica.Images(ImageList.IMMAGINE_LOG_WARNING)
            Case TipoRigaLog.RIGA_ERRORE
                NuovaImmagineCella.Value = My.Resources.Critico & SPAZIATURA
                NuovaImmagineCella.Immagine = ImageList.ImageListDinamica.Images(ImageList.IMMAGINE_LOG_ERRORE)
        End Select

        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item("Messaggio").Index, NuovaReiga).Value = StringaRiga
        ' Selecting the first cell of the newest row moves the grid's selection to the latest
        ' entry.
        GrigliaDatiVB.Rows.Item(NuovaReiga).Cells.Item(0).Selected = True

        ' DoEvents lets the form process pending messages, such as repainting the grid, while the
        ' caller keeps the UI thread busy.
        Application.DoEvents()
        'solo una volta ogni 50 righe per non rallentare troppo il processo
        If Int(NuovaReiga / 50) * 50 = NuovaReiga Or (NuovaReiga < 100) Then
            ' The test is true for the first 100 rows (indices 0 to 99) and afterwards only for
            ' multiples of 50. Index 149 gives Int(2.98) * 50 = 100, so there is no resize, while
            ' 150 gives 3 * 50 = 150, so the grid resizes.
            GrigliaDatiVB.AutoResizeColumns()
        End If
    End Sub

    ''' <summary>
    ''' Finds the GUID of the area named NomeArea under Organizzazione, creating the area when the
    ''' lookup finds nothing, and writes that GUID to Area; it returns True only when a GUID was
    ''' assigned. On any failure it shows a message box, logs an error row numbered RigaCorrente and
    ''' leaves Area as the caller passed it.
    ''' </summary>
    Public Function CreaAggiornaArea(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByRef Area As System.Guid, ByVal NomeArea As String) As Boolean

        'ritorna false se non riesce ad individuare SIDArea
        Dim Trovato As Boolean = False
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim ComandoLeggiDati As SqlClient.SqlCommand
        Dim ReadTabella As SqlClient.SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False
        Dim CodiceErrore As String = ""
        Dim TestoQuery As String = ""
        Dim Stringa As String = ""

        ' The SP object supplies both the connection string and the create-or-modify procedure;
        ' failure of that procedure is read from ErroreProcedura and DescrizioneErrore rather than
        ' caught as an exception.
        Dim NuovoSP As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' The comparison is case-insensitive through UCase, and a name made only of spaces also
        ' matches. Either case maps to GUID_SISTEMA with no database access, and the lower-level
        ' functions then short-circuit on that GUID.
        If UCase(NomeArea) = UCase(NomeAreaScarico) Or Trim(NomeArea) = "" Then
            Area = LanleRix.ModuloInizio.GUID_SISTEMA
            Trovato = True
        Else
            'proviamo a vedere se Area esiste gia.
            ConnessioneDB = New SqlClient.SqlConnection(NuovoSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneDB.Open()

            Catch excDB As Exception
                ' If Open fails, the query below is skipped, so ErroreDB stays True and this
                ' message is reported once, in the Else branch at the end.
                ErroreDB = True
                CodiceErrore = excDB.Message
            End Try

            ' The organization GUID is placed in the text as a quoted literal while the
            ' description goes through a parameter; the same TestoQuery is reused after creation,
            ' so both lookups stay identical.
            TestoQuery = "Select SIDArea"
            TestoQuery &= " from Aree"
            TestoQuery &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            TestoQuery &= "   and DescrizioneArea = @DescrizioneArea"
            ComandoLeggiDati = New SqlClient.SqlCommand(TestoQuery, ConnessioneDB)
            ComandoLeggiDati.Parameters.AddWithValue("@DescrizioneArea", If(NomeArea, ""))
            If ErroreDB = False Then
                Try
                    ReadTabella = ComandoLeggiDati.ExecuteReader
                Catch excDB As Exception
                    ErroreDB = True
                    CodiceErrore = excDB.Message
                End Try
            End If
            ' Reached only when both Open and ExecuteReader succeeded, so ReadTabella is set. Only
            ' one row is read, so if several areas share the description, whichever row the server
            ' returns first is used.
            If Not ErroreDB Then
                With ReadTabella
                    If .HasRows Then
                        .Read()
                        Area = .GetGuid(0)
                        Trovato = True
                    End If
                    .Close()
                End With
                ' Creation path: the info row is logged before the procedure runs, so the log
                ' shows the attempt even when it fails.
                If Not Trovato Then

                    Stringa = My.Resources.Creazione_area & " " & NomeOrganizzazione & "\" & NomeArea & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Stringa)
                    ' The call's result is not used; the new GUID is obtained by repeating the
                    ' lookup afterwards, and failure is detected through ErroreProcedura.
                    NuovoSP.SPAreaCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, LanleRix.ModuloInizio.GUID_NULLO, NomeArea)
                    If NuovoSP.ErroreProcedura = True Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(NuovoSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, NuovoSP.DescrizioneErrore)
                    Else
                        ' A fresh SqlCommand with its own parameter runs the same TestoQuery on
                        ' the still-open connection; the first reader was closed above, which
                        ' frees the connection for this command.
                        ComandoLeggiDati = New SqlClient.SqlCommand(TestoQuery, ConnessioneDB)
                        ComandoLeggiDati.Parameters.AddWithValue("@DescrizioneArea", If(NomeArea, ""))
                        Try
                            ReadTabella = ComandoLeggiDati.ExecuteReader
                        Catch excDB As Exception
                            ErroreDB = True
                            CodiceErrore = excDB.Message
                        End Try
                        If Not ErroreDB Then
                            With ReadTabella
                                If .HasRows Then
                                    .Read()
                                    Area = .GetGuid(0)
                                    Trovato = True
                                Else
                                    ' The procedure reported success yet the record is still not
                                    ' found, so this is treated as a read error on Aree and
                                    ' Trovato stays False.
                                    Stringa = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Aree"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Stringa)
                                End If
                                .Close()
                            End With
                        Else
                            Stringa = CodiceErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Stringa)
                        End If
                    End If
                End If
            Else
                Stringa = CodiceErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Stringa)
            End If
            ' Reached on every non-system path, including after a failed Open; any reader opened
            ' above has already been closed.
            ConnessioneDB.Close()
        End If

        ' True means Area holds either GUID_SISTEMA or a GUID read from Aree.
        Return Trovato
    End Function

    ''' <summary>
    ''' Same lookup-or-create flow as CreaAggiornaArea, one level down. It finds the Sito named
    ''' NomeSito under Organizzazione and Area in Siti, creates it if absent, and writes its GUID to
    ''' Sito.
    ''' </summary>
    Public Function CreaAggiornaSito(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByVal Area As System.Guid, ByVal NomeArea As String, ByRef Sito As System.Guid, ByVal NomeSito As String) As Boolean

        'ritorna false se non riesce ad individuare SIDSito
        Dim Trovato As Boolean = False
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim ComandoLeggiDati As SqlClient.SqlCommand
        Dim ReadTabella As SqlClient.SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False
        Dim CodiceErrore As String = ""
        Dim TestoQuery As String = ""
        Dim Stringa As String = ""

        Dim NuovoSP As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' An Area equal to GUID_SISTEMA makes the site GUID_SISTEMA as well and returns True
        ' without opening a connection; NomeSito is ignored in that case.
        If Area = LanleRix.ModuloInizio.GUID_SISTEMA Then
            Sito = LanleRix.ModuloInizio.GUID_SISTEMA
            Trovato = True
        Else
            'proviamo a vedere se Sito esiste gia.
            ConnessioneDB = New SqlClient.SqlConnection(NuovoSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneDB.Open()

            Catch excDB As Exception
                ErroreDB = True
                CodiceErrore = excDB.Message
            End Try


            ' Both parent GUIDs are embedded as literals, so a site name is matched only within
            ' its own organization and area.
            TestoQuery = "Select SIDSito"
            TestoQuery &= " from Siti"
            TestoQuery &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            TestoQuery &= "   and SIDArea = '" & Area.ToString & "'"
            TestoQuery &= "   and DescrizioneSito = @DescrizioneSito"
            ComandoLeggiDati = New SqlClient.SqlCommand(TestoQuery, ConnessioneDB)
            ' A Nothing NomeSito is sent as an empty string instead of a null parameter value,
            ' while the create call below still receives NomeSito as passed.
            ComandoLeggiDati.Parameters.AddWithValue("@DescrizioneSito", If(NomeSito, ""))
            If ErroreDB = False Then
                Try
                    ReadTabella = ComandoLeggiDati.ExecuteReader
                Catch excDB As Exception
                    ErroreDB = True
                    CodiceErrore = excDB.Message
                End Try
            End If
            ' A failed Open or ExecuteReader skips to the final Else, which shows and logs
            ' CodiceErrore.
            If Not ErroreDB Then
                With ReadTabella
                    If .HasRows Then
                        .Read()
                        Sito = .GetGuid(0)
                        Trovato = True
                    End If
                    .Close()
                End With
                ' Not found: the creation is logged with the full Organizzazione\Area\Sito path,
                ' the procedure runs, and the GUID is read back with the same query.
                If Not Trovato Then

                    Stringa = My.Resources.Creazione_sito & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Stringa)
                    ' Area is passed along with GUID_NULLO and the name, and success is judged
                    ' only by NuovoSP.ErroreProcedura.
                    NuovoSP.SPSitoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, LanleRix.ModuloInizio.GUID_NULLO, NomeSito)
                    If NuovoSP.ErroreProcedura = True Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(NuovoSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, NuovoSP.DescrizioneErrore)
                    Else
                        ComandoLeggiDati = New SqlClient.SqlCommand(TestoQuery, ConnessioneDB)
                        ComandoLeggiDati.Parameters.AddWithValue("@DescrizioneSito", If(NomeSito, ""))
                        Try
                            ReadTabella = ComandoLeggiDati.ExecuteReader
                        Catch excDB As Exception
                            ErroreDB = True
                            CodiceErrore = excDB.Message
                        End Try
                        If Not ErroreDB Then
                            With ReadTabella
                                If .HasRows Then
                                    .Read()
                                    Sito = .GetGuid(0)
                                    Trovato = True
                                Else
                                    ' Success was reported but there is still no matching row, so
                                    ' this is logged as an error reading Siti and Sito keeps its
                                    ' incoming value.
                                    Stringa = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Siti"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Stringa)
                                End If
                                .Close()
                            End With
                        Else
                            Stringa = CodiceErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Stringa)
                        End If
                    End If
                End If
            Else
                Stringa = CodiceErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Stringa)
            End If
            ConnessioneDB.Close()
        End If

        ' True means Sito holds GUID_SISTEMA or a GUID read from Siti.
        Return Trovato
    End Function

    ''' <summary>
    ''' Resolves or creates the Building named NomeBuilding under the given organization, area and
    ''' site, following the same steps as the site function and writing the GUID to Building.
    ''' </summary>
    Public Function CreaAggiornaBuilding(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByVal Area As System.Guid, ByVal NomeArea As String, ByVal Sito As System.Guid, ByVal NomeSito As String, ByRef Building As System.Guid, ByVal NomeBuilding As String) As Boolean

        'ritorna false se non riesce ad individuare SIDBuilding
        Dim Trovato As Boolean = False
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim ComandoLeggiDati As SqlClient.SqlCommand
        Dim ReadTabella As SqlClient.SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False
        Dim CodiceErrore As String = ""
        Dim TestoQuery As String = ""
        Dim Stringa As String = ""

        Dim NuovoSP As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' The test is on Area, not Sito: the system area alone makes the building GUID_SISTEMA,
        ' with no query.
        If Area = LanleRix.ModuloInizio.GUID_SISTEMA Then
            Building = LanleRix.ModuloInizio.GUID_SISTEMA
            Trovato = True
        Else
            'proviamo a vedere se Building esiste gia.
            ConnessioneDB = New SqlClient.SqlConnection(NuovoSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneDB.Open()

            Catch excDB As Exception
                ErroreDB = True
                CodiceErrore = excDB.Message
            End Try


            ' Matches on all three parent GUIDs plus the parameterized description; the re-query
            ' after creation reuses this text unchanged.
            TestoQuery = "Select SIDBuilding"
            TestoQuery &= " from Buildings"
            TestoQuery &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            TestoQuery &= "   and SIDArea = '" & Area.ToString & "'"
            TestoQuery &= "   and SIDSito = '" & Sito.ToString & "'"
            TestoQuery &= "   and DescrizioneBuilding = @DescrizioneBuilding"
            ComandoLeggiDati = New SqlClient.SqlCommand(TestoQuery, ConnessioneDB)
            ComandoLeggiDati.Parameters.AddWithValue("@DescrizioneBuilding", If(NomeBuilding, ""))
            If ErroreDB = False Then
                Try
                    ReadTabella = ComandoLeggiDati.ExecuteReader
                Catch excDB As Exception
                    ErroreDB = True
                    CodiceErrore = excDB.Message
                End Try
            End If
            If Not ErroreDB Then
                With ReadTabella
                    If .HasRows Then
                        .Read()
                        Building = .GetGuid(0)
                        Trovato = True
                    End If
                    .Close()
                End With
                If Not Trovato Then

                    Stringa = My.Resources.Creazione_building & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Stringa)
                    ' Sito is added to the parent keys passed to the procedure; any
                    ' ErroreProcedura is shown, logged and leaves Trovato False.
                    NuovoSP.SPBuildingCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, Sito, LanleRix.ModuloInizio.GUID_NULLO, NomeBuilding)
                    If NuovoSP.ErroreProcedura = True Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(NuovoSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, NuovoSP.DescrizioneErrore)
                    Else
                        ' The reader from the first lookup is closed by now, so this second
                        ' command can run on the same open connection to fetch the new GUID.
                        ComandoLeggiDati = New SqlClient.SqlCommand(TestoQuery, ConnessioneDB)
                        ComandoLeggiDati.Parameters.AddWithValue("@DescrizioneBuilding", If(NomeBuilding, ""))
                        Try
                            ReadTabella = ComandoLeggiDati.ExecuteReader
                        Catch excDB As Exception
                            ErroreDB = True
                            CodiceErrore = excDB.Message
                        End Try
                        If Not ErroreDB Then
                            With ReadTabella
                                If .HasRows Then
                                    .Read()
                                    Building = .GetGuid(0)
                                    Trovato = True
                                Else
                                    Stringa = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Buildings"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Stringa)
                                End If
                                .Close()
                            End With
                        Else
                            Stringa = CodiceErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Stringa)
                        End If
                    End If
                End If
            Else
                Stringa = CodiceErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Stringa)
            End If
            ConnessioneDB.Close()
        End If

        ' False on any database or procedure failure, in which case Building is unchanged.
        Return Trovato
    End Function

    ''' <summary>
    ''' Lowest level: resolves or creates the Piano named NomePiano under organization, area, site
    ''' and building. It writes the GUID to Piano using the same lookup, create and re-read
    ''' sequence.
    ''' </summary>
    Public Function CreaAggiornaPiano(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByVal Area As System.Guid, ByVal NomeArea As String, ByVal Sito As System.Guid, ByVal NomeSito As String, ByVal Building As System.Guid, ByVal NomeBuilding As String, ByRef Piano As System.Guid, ByVal NomePiano As String) As Boolean

        'ritorna false se non riesce ad individuare SIDPiano
        Dim Trovato As Boolean = False
        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim ComandoLeggiDati As SqlClient.SqlCommand
        Dim ReadTabella As SqlClient.SqlDataReader = Nothing
        Dim ErroreDB As Boolean = False
        Dim CodiceErrore As String = ""
        Dim TestoQuery As String = ""
        Dim Stringa As String = ""

        Dim NuovoSP As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' Again only Area is checked for GUID_SISTEMA, so a system area yields GUID_SISTEMA at
        ' this level too.
        If Area = LanleRix.ModuloInizio.GUID_SISTEMA Then
            Piano = LanleRix.ModuloInizio.GUID_SISTEMA
            Trovato = True
        Else
            'proviamo a vedere se Piano esiste gia.
            ConnessioneDB = New SqlClient.SqlConnection(NuovoSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneDB.Open()

            Catch excDB As Exception
                ErroreDB = True
                CodiceErrore = excDB.Message
            End Try


            ' Four parent GUIDs narrow the match, so a Piano with the same description under
            ' another building does not match.
            TestoQuery = "Select SIDPiano"
            TestoQuery &= " from Piani"
            TestoQuery &= " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            TestoQuery &= "   and SIDArea = '" & Area.ToString & "'"
            TestoQuery &= "   and SIDSito = '" & Sito.ToString & "'"
            TestoQuery &= "   and SIDBuilding = '" & Building.ToString & "'"
            TestoQuery &= "   and DescrizionePiano = @DescrizionePiano"
            ComandoLeggiDati = New SqlClient.SqlCommand(TestoQuery, ConnessioneDB)
            ComandoLeggiDati.Parameters.AddWithValue("@DescrizionePiano", If(NomePiano, ""))
            If ErroreDB = False Then
                Try
                    ReadTabella = ComandoLeggiDati.ExecuteReader
                Catch excDB As Exception
                    ErroreDB = True
                    CodiceErrore = excDB.Message
                End Try
            End If
            If Not ErroreDB Then
                With ReadTabella
                    If .HasRows Then
                        .Read()
                        Piano = .GetGuid(0)
                        Trovato = True
                    End If
                    .Close()
                End With
                If Not Trovato Then

                    Stringa = My.Resources.Creazione_piano & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "\" & NomePiano & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, Stringa)
                    ' Building is the extra parent key here, and GUID_NULLO and NomePiano follow
                    ' as for the other levels.
                    NuovoSP.SPPianoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, Sito, Building, LanleRix.ModuloInizio.GUID_NULLO, NomePiano)
                    If NuovoSP.ErroreProcedura = True Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(NuovoSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, NuovoSP.DescrizioneErrore)
                    Else
                        ComandoLeggiDati = New SqlClient.SqlCommand(TestoQuery, ConnessioneDB)
                        ComandoLeggiDati.Parameters.AddWithValue("@DescrizionePiano", If(NomePiano, ""))
                        Try
                            ReadTabella = ComandoLeggiDati.ExecuteReader
                        Catch excDB As Exception
                            ErroreDB = True
                            CodiceErrore = excDB.Message
                        End Try
                        If Not ErroreDB Then
                            With ReadTabella
                                If .HasRows Then
                                    .Read()
                                    Piano = .GetGuid(0)
                                    Trovato = True
                                Else
                                    ' The procedure succeeded but the re-query still finds no row,
                                    ' so this is reported as an error reading Piani.
                                    Stringa = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Piani"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Stringa)
                                End If
                                .Close()
                            End With
                        Else
                            Stringa = CodiceErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Stringa)
                        End If
                    End If
                End If
            Else
                Stringa = CodiceErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, Stringa)
            End If
            ConnessioneDB.Close()
        End If

        ' True only when Piano was set, either to GUID_SISTEMA or from Piani.
        Return Trovato
    End Function

End Class
