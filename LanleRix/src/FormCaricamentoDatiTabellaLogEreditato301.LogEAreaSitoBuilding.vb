' Helpers for this load form that split tab-separated text, write numbered and leveled message
' rows into the grid GrigliaDatiVB, and find or create location records in a SQL Server database.
' ScriviIntestazioneLog must build the three named grid columns before ScriviRigaLog can fill
' rows, because each row looks its cells up by column name. CreaAggiornaArea, CreaAggiornaSito and
' CreaAggiornaBuilding each search for a record by its parent GUIDs and description. If none is
' found, they create it through the stored-procedure wrapper, read it back, and return its GUID by
' reference, so each level's GUID feeds the next call. Those three use the form's
' NomeServer_internal, NomeDataBase_internal and ConnectionTimeOut_internal fields.
' StringaPosizionePostazione instead takes the server, database and timeout as arguments and turns
' a workstation GUID into a backslash-separated path of names.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports LanleRix.Struttura.BusinessObjects
Imports LanleRix.Struttura.Comunicazione
Imports LanleRix.ConfigurazioneConnettore

Partial Public Class FormCaricamentoDatiTabellaLogEreditato301
    Inherits FormMDIChildGenerico

#Region "Metodi privati"

    ''' <summary>
    ''' Returns the text before the first tab, with every double-quote character removed; for
    ''' example a line of "Nome", then a tab, then resto gives Nome, and a line with no tab gives
    ''' the whole line without its quotes. An empty string gives "".
    ''' </summary>
    Private Function PrimoCampo(ByVal Stringa As String) As String
        Dim I As Integer
        Dim Risultato As String = ""

        I = 1
        ' Mid$ is 1-based, and And evaluates both sides; past the end Mid$ returns an empty
        ' string, which is not a tab, so the length test is what ends the loop when no tab exists.
        Do While Mid$(Stringa, I, 1) <> vbTab And I <= Len(Stringa)
            ' Quotes are dropped wherever they appear in the first field, not only at its ends.
            If Mid$(Stringa, I, 1) <> Chr(34) Then Risultato = Risultato & Mid$(Stringa, I, 1)
            I = I + 1
        Loop
        PrimoCampo = Risultato
    End Function

    ''' <summary>
    ''' Returns everything after the first tab, with quotes kept, so it pairs with PrimoCampo to
    ''' split off one field at a time. For example "ab", a tab, then "cd" (length 5, tab at 3) gives
    ''' Right(s, 5 - 3) = "cd". A string with no tab, or with its only tab at the end, gives "".
    ''' </summary>
    Private Function TuttoIlResto(ByVal Stringa As String) As String
        Dim I As Integer

        For I = 1 To Len(Stringa)
            If Mid(Stringa, I, 1) = vbTab Then
                Exit For
            End If
            If I >= Len(Stringa) Then
                Exit For
            End If
        Next I

        If Len(Stringa) > 0 Then
            TuttoIlResto = Strings.Right$(Stringa, Len(Stringa) - I)
        Else
            TuttoIlResto = ""
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the grid with three columns: the log row number, the level (icon plus text), and
    ''' the message. Column order and names must stay as they are, because ScriviRigaLog selects
    ''' Cells(0) and looks columns up by these names.
    ''' </summary>
    Private Sub ScriviIntestazioneLog()
        Dim Col1 As New System.Windows.Forms.DataGridViewTextBoxColumn
        ' This column must be a DataGridViewImageAndTextColumn, because ScriviRigaLog casts its
        ' cells to DataGridViewImageAndTextCell.
        Dim Col2 As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        Dim Col3 As New System.Windows.Forms.DataGridViewTextBoxColumn

        ' Clearing first means calling this again resets the grid instead of appending a second
        ' set of columns.
        GrigliaDatiVB.Columns.Clear()

        With Col1
            .ValueType = GetType(Long)
            ' FontStyle.Regular is zero, so the Or keeps the grid's own style; each column gets a
            ' copy of the grid font.
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Resources.Riga
            ' These Name values are the keys ScriviRigaLog passes to Columns(...); renaming one
            ' makes that lookup return Nothing and the row write fail.
            .Name = "NumeroRiga"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' Sorting is turned off on every column so rows stay in the order they were written.
            .SortMode = DataGridViewColumnSortMode.NotSortable
            GrigliaDatiVB.Columns.Add(Col1)
        End With
        With Col2
            .ValueType = GetType(String)
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .HeaderText = My.Resources.Resources.Livello
            .Name = "TipoMessaggio"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.NotSortable
            GrigliaDatiVB.Columns.Add(Col2)
        End With
        With Col3
            .ValueType = GetType(String)
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Resources.Messaggio
            .Name = "Messaggio"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.NotSortable
            GrigliaDatiVB.Columns.Add(Col3)
        End With


    End Sub

    ''' <summary>
    ''' Appends one log row holding the caller's row number, a level label with icon, and the
    ''' message text. It then selects the new row, lets the UI repaint, and resizes columns only
    ''' part of the time, to limit cost on long loads.
    ''' </summary>
    Private Sub ScriviRigaLog(ByVal NumeroRiga As Long, ByVal TipoRiga As TipoRigaLog, ByVal StringaRiga As String)
        ' A new Icone is made on each call to reach its image list and its IMMAGINE_LOG_* indexes.
        Dim ImmaginiDatiThread As New LanleRix.IconeHardware.Icone
        Dim NuovaCella As LanleRix.ImageControls.DataGridViewImageAndTextCell
        Dim NumeroRigaGrigliaVB As Integer
        ' The five spaces pad the level label away from its icon inside the combined cell.
        Dim Spazio As String = "     "

        ' Rows.Add returns the zero-based index of the new row, which is then used to address
        ' every cell of that row.
        NumeroRigaGrigliaVB = GrigliaDatiVB.Rows.Add
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns("NumeroRiga").Index, NumeroRigaGrigliaVB).Value = NumeroRiga
        ' The cast only succeeds because ScriviIntestazioneLog built TipoMessaggio as an
        ' image-and-text column.
        NuovaCella = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns("TipoMessaggio").Index, NumeroRigaGrigliaVB), LanleRix.ImageControls.DataGridViewImageAndTextCell)
        ' A TipoRiga outside these three cases leaves the level cell without text or image.
        Select Case TipoRiga
            Case TipoRigaLog.RIGA_INFO
                NuovaCella.Testo = My.Resources.Resources.Info & Spazio
                NuovaCella.Immagine = ImmaginiDatiThread.ImageListDinamica.Images(ImmaginiDatiThread.IMMAGINE_LOG_INFO)
            Case TipoRigaLog.RIGA_WARNING
                NuovaCella.Value = My.Resources.Resources.Avviso & Spazio
                NuovaCella.Immagine = ImmaginiDatiThread.ImageListDinamica.Images(ImmaginiDatiThread.IMMAGINE_LOG_WARNING)
            Case TipoRigaLog.RIGA_ERRORE
                NuovaCella.Value = My.Resources.Resources.Critico & Spazio
                NuovaCella.Immagine = ImmaginiDatiThread.ImageListDinamica.Images(ImmaginiDatiThread.IMMAGINE_LOG_ERRORE)
        End Select
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns("Messaggio").Index, NumeroRigaGrigliaVB).Value = StringaRiga
        ' Selecting the first cell of the newest row keeps the grid showing the latest message.
        GrigliaDatiVB.Rows(NumeroRigaGrigliaVB).Cells(0).Selected = True
        ' DoEvents lets the grid repaint and the form respond while a long load keeps calling this
        ' method on the UI thread.
        System.Windows.Forms.Application.DoEvents()
        ' Int(n / 50) * 50 = n holds when the zero-based row index n is a multiple of 50. Columns
        ' are therefore resized on every one of the first 100 rows, then only on rows 100, 150,
        ' 200 and so on; row 120 is skipped, row 150 resizes.
        If Int(NumeroRigaGrigliaVB / 50) * 50 = NumeroRigaGrigliaVB Or NumeroRigaGrigliaVB < 100 Then GrigliaDatiVB.AutoResizeColumns()
    End Sub

    ''' <summary>
    ''' Returns the workstation's location as "Organizzazione\Area\Sito\Building\Piano\Room" built
    ''' from the descriptions. For the two special load and unload workstation GUIDs it returns
    ''' resource text without touching the database. On a connection or query failure it returns the
    ''' exception message instead of a path.
    ''' </summary>
    Public Function StringaPosizionePostazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDPostazione As System.Guid) As String
        Dim Risultato As String = ""
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim DatiSQL As SqlDataReader = Nothing
        Dim StringaComandoSQL As String = ""
        Dim ErroreNellaConnessione As Boolean = False
        Dim NomeOrganizzazione As String = ""
        Dim NomeArea As String = ""
        Dim NomeSito As String = ""
        Dim NomeBuilding As String = ""
        Dim NomePiano As String = ""
        Dim NomeRoom As String = ""

        Dim OggettoSP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        ' The two reserved GUIDs have no hierarchy rows, so they are answered from resources
        ' before any connection is made.
        If SIDPostazione = GUID_POSTAZIONE_CARICO Or SIDPostazione = GUID_POSTAZIONE_SCARICO_250 Then
            If SIDPostazione = GUID_POSTAZIONE_CARICO Then
                Risultato = My.Resources.Resources.Carico
            Else
                Risultato = My.Resources.Resources.Scarico
            End If
        Else
            ConnessioneSQL = New SqlConnection(OggettoSP.StringaConnessione(NomeServer, NomeDataBase))
            Try
                ConnessioneSQL.Open()
            Catch ex As Exception
                ErroreNellaConnessione = True
                ' If Open fails, the message becomes the result and the query block below is
                ' skipped.
                Risultato = ex.Message
            End Try

            If ErroreNellaConnessione = False Then
                ' Each join matches all ancestor SIDs, not just the level's own SID, so a
                ' workstation only resolves when its whole chain of organization, area, site,
                ' building, floor and room rows exists.
                StringaComandoSQL = "Select Organizzazioni.DescrizioneOrganizzazione, Aree.DescrizioneArea, Siti.DescrizioneSito,"
                StringaComandoSQL = StringaComandoSQL & " Buildings.DescrizioneBuilding, Piani.DescrizionePiano, Rooms.DescrizioneRoom, Postazioni.DescrizionePostazione"
                StringaComandoSQL = StringaComandoSQL & " from Postazioni"
                StringaComandoSQL = StringaComandoSQL & " inner join Organizzazioni"
                StringaComandoSQL = StringaComandoSQL & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                StringaComandoSQL = StringaComandoSQL & " inner join Aree"
                StringaComandoSQL = StringaComandoSQL & "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDArea = Aree.SIDArea)"
                StringaComandoSQL = StringaComandoSQL & " inner join Siti"
                StringaComandoSQL = StringaComandoSQL & "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDArea = Siti.SIDArea"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDSito = Siti.SIDSito)"
                StringaComandoSQL = StringaComandoSQL & " inner join Buildings"
                StringaComandoSQL = StringaComandoSQL & "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDArea = Buildings.SIDArea"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDSito = Buildings.SIDSito"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
                StringaComandoSQL = StringaComandoSQL & " inner join Piani"
                StringaComandoSQL = StringaComandoSQL & "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDArea = Piani.SIDArea"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDSito = Piani.SIDSito"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDPiano= Piani.SIDPiano)"
                StringaComandoSQL = StringaComandoSQL & " inner join Rooms"
                StringaComandoSQL = StringaComandoSQL & "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDArea = Rooms.SIDArea"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDSito = Rooms.SIDSito"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDPiano= Rooms.SIDPiano"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
                ' The two GUIDs are written into the SQL as text; Guid.ToString gives the
                ' hyphenated hexadecimal form.
                StringaComandoSQL = StringaComandoSQL & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                StringaComandoSQL = StringaComandoSQL & "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString() & "'"

                ComandoSQL = New SqlCommand(StringaComandoSQL, ConnessioneSQL)
                Try
                    DatiSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    ErroreNellaConnessione = True
                    Risultato = ex.Message
                End Try

                If ErroreNellaConnessione = False Then
                    With DatiSQL
                        ' Only the first row is read. When no workstation matches, all names stay
                        ' empty.
                        If .HasRows = True Then
                            .Read()
                            ' Trim removes padding that the stored descriptions may carry.
                            NomeOrganizzazione = Trim(.GetString(0))
                            NomeArea = Trim(.GetString(1))
                            NomeSito = Trim(.GetString(2))
                            NomeBuilding = Trim(.GetString(3))
                            NomePiano = Trim(.GetString(4))
                            NomeRoom = Trim(.GetString(5))
                        Else
                            NomeOrganizzazione = ""
                            NomeArea = ""
                            NomeSito = ""
                            NomeBuilding = ""
                            NomePiano = ""
                            NomeRoom = ""
                        End If
                        .Close()
                    End With

                    ' With no matching row the result is five backslashes and no names, a value
                    ' the caller cannot tell apart from real data except by its content.
                    Risultato = NomeOrganizzazione
                    Risultato = Risultato & "\" & NomeArea
                    Risultato = Risultato & "\" & NomeSito
                    Risultato = Risultato & "\" & NomeBuilding
                    Risultato = Risultato & "\" & NomePiano
                    Risultato = Risultato & "\" & NomeRoom
                End If
                ' The connection is closed on both the success and the query-failure paths; only a
                ' failed Open skips it, because then nothing was opened.
                ConnessioneSQL.Close()
            End If
        End If

        Return Risultato
    End Function

    ''' <summary>
    ''' Finds the SIDArea of the area named NomeArea under organization Organizzazione, creating the
    ''' area if it is missing, and returns True once Area holds a usable GUID. Every failure shows a
    ''' message box, writes an error log row at RigaCorrente, and returns False, leaving Area
    ''' unchanged.
    ''' </summary>
    Public Function CreaAggiornaArea(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByRef Area As System.Guid, ByVal NomeArea As String) As Boolean
        Dim Risultato As Boolean = False

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim DatiSQL As SqlDataReader = Nothing
        Dim ErroreNellaConnessione As Boolean = False
        Dim StringaEccezione As String = ""
        Dim StringaComandoSQL As String = ""
        Dim StringaDiErrore As String = ""

        Dim OggettoSP As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' An area equal to NomeAreaScarico (compared in upper case, so "abc" matches "ABC") or a
        ' blank name never reaches the database. It returns GUID_SISTEMA, which CreaAggiornaSito
        ' and CreaAggiornaBuilding then check to skip their own lookups.
        If UCase(NomeArea) = UCase(NomeAreaScarico) Or Trim(NomeArea) = "" Then
            'Abbiamo trovato una tabella monouso 
            Area = GUID_SISTEMA
            Risultato = True
        Else
            ' A failed Open is only recorded here; the command text is still built, but the query
            ' is not run.
            ConnessioneSQL = New SqlConnection(OggettoSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneSQL.Open()
            Catch ex As Exception
                ErroreNellaConnessione = True
                StringaEccezione = ex.Message
            End Try
            'Cerchiamo nella tabella Area  
            StringaComandoSQL = "Select SIDArea"
            StringaComandoSQL = StringaComandoSQL & " from Aree"
            StringaComandoSQL = StringaComandoSQL & " where SIDOrganizzazione = '" & Organizzazione.ToString() & "'"
            StringaComandoSQL = StringaComandoSQL & "   and DescrizioneArea = @DescrizioneArea"
            ComandoSQL = New SqlCommand(StringaComandoSQL, ConnessioneSQL)
            ' The description is passed as a parameter, while the organization GUID is
            ' concatenated into the text; the same parameter must be added again to any new
            ' command built from this text.
            ComandoSQL.Parameters.AddWithValue("@DescrizioneArea", If(NomeArea, ""))
            If ErroreNellaConnessione = False Then
                Try
                    DatiSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    ErroreNellaConnessione = True
                    StringaEccezione = ex.Message
                End Try
            End If
            ' If Open failed, ExecuteReader was not run, so this one flag sends both a failed
            ' Open and a failed query to the error branch below.
            If ErroreNellaConnessione = False Then
                With DatiSQL
                    ' A match means the area already exists, so its SID is returned and no
                    ' creation is attempted.
                    If .HasRows = True Then
                        .Read()
                        Area = .GetGuid(0)
                        Risultato = True
                    End If
                    ' The reader must be closed before this connection can run the second query
                    ' below, because a SqlConnection allows only one open reader by default.
                    .Close()
                End With

                If Risultato = False Then
                    ' This info row records that an area is about to be created, using the full
                    ' organization\area path.
                    StringaDiErrore = My.Resources.Resources.Creazione_area & " " & NomeOrganizzazione & "\" & NomeArea & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, StringaDiErrore)
                    'Non l'abbiamo trovata: creiamo la Area
                    OggettoSP.SPAreaCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, NomeArea)
                    ' A stored-procedure failure is shown in a modal box and logged as an error,
                    ' and Risultato stays False.
                    If OggettoSP.ErroreProcedura = True Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(OggettoSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, OggettoSP.DescrizioneErrore)
                    Else
                        ' The create call gives back no SID to this code, so the same lookup is
                        ' run again on a fresh command carrying its own parameter to fetch the new
                        ' area's GUID.
                        ComandoSQL = New SqlCommand(StringaComandoSQL, ConnessioneSQL)
                        ComandoSQL.Parameters.AddWithValue("@DescrizioneArea", If(NomeArea, ""))
                        Try
                            DatiSQL = ComandoSQL.ExecuteReader()
                        Catch ex As Exception
                            ErroreNellaConnessione = True
                            StringaEccezione = ex.Message
                        End Try
                        If ErroreNellaConnessione = False Then
                            With DatiSQL
                                If .HasRows = True Then
                                    .Read()
                                    Area = .GetGuid(0)
                                    Risultato = True
                                Else
                                    StringaDiErrore = My.Resources.Resources.Impossibile_proseguire & ". " & My.Resources.Resources.Errore_durante_la_lettura_della_tabella & " Aree"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(StringaDiErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaDiErrore)
                                End If
                                .Close()
                            End With
                        Else
                            StringaDiErrore = StringaEccezione
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(StringaDiErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                            System.Windows.Forms.Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaDiErrore)
                        End If
                    End If
                End If
            Else
                ' This branch covers both a failed Open and a failed first query, since both set
                ' the same flag.
                StringaDiErrore = StringaEccezione
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(StringaDiErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                System.Windows.Forms.Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaDiErrore)
            End If
            ' The connection is closed on every path through the database branch.
            ConnessioneSQL.Close()
        End If

        Return Risultato
    End Function

    ''' <summary>
    ''' Same find-or-create flow as CreaAggiornaArea, for a site under a given area. Area should
    ''' already be resolved, for example by CreaAggiornaArea, because it both filters the lookup and
    ''' is passed to the create procedure.
    ''' </summary>
    Public Function CreaAggiornaSito(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByVal Area As System.Guid, ByVal NomeArea As String, ByRef Sito As System.Guid, ByVal NomeSito As String) As Boolean
        Dim Risultato As Boolean = False

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim DatiSQL As SqlDataReader = Nothing
        Dim ErroreNellaConnessione As Boolean = False
        Dim StringaEccezione As String = ""
        Dim StringaComandoSQL As String = ""
        Dim StringaDiErrore As String = ""

        Dim OggettoSP As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' When the area is the GUID_SISTEMA placeholder, the site is set to the same placeholder
        ' with no database access, so the whole chain stays on GUID_SISTEMA.
        If Area = ModuloInizio.GUID_SISTEMA Then
            'Abbiamo trovato una tabella monouso 
            Sito = ModuloInizio.GUID_SISTEMA
            Risultato = True
        Else
            ConnessioneSQL = New SqlConnection(OggettoSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneSQL.Open()
            Catch ex As Exception
                ErroreNellaConnessione = True
                StringaEccezione = ex.Message
            End Try
            'Cerchiamo nella tabella Siti  
            StringaComandoSQL = "Select SIDSito"
            StringaComandoSQL = StringaComandoSQL & " from Siti"
            StringaComandoSQL = StringaComandoSQL & " where SIDOrganizzazione = '" & Organizzazione.ToString() & "'"
            ' The site is matched within its area as well as its organization, so the same site
            ' name under two areas gives two different rows.
            StringaComandoSQL = StringaComandoSQL & "   and SIDArea = '" & Area.ToString & "'"
            StringaComandoSQL = StringaComandoSQL & "   and DescrizioneSito = @DescrizioneSito"
            ComandoSQL = New SqlCommand(StringaComandoSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@DescrizioneSito", If(NomeSito, ""))
            If ErroreNellaConnessione = False Then
                Try
                    DatiSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    ErroreNellaConnessione = True
                    StringaEccezione = ex.Message
                End Try
            End If
            ' As in CreaAggiornaArea, this flag is set by either a failed Open or a failed query.
            If ErroreNellaConnessione = False Then
                With DatiSQL
                    If .HasRows = True Then
                        .Read()
                        Sito = .GetGuid(0)
                        Risultato = True
                    End If
                    ' The reader is closed before the possible second query on the same
                    ' connection.
                    .Close()
                End With

                If Risultato = False Then
                    ' The info row shows the full organization\area\site path of the site being
                    ' created.
                    StringaDiErrore = My.Resources.Resources.Creazione_sito & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, StringaDiErrore)

                    'Non l'abbiamo trovato: creiamo il Sito
                    OggettoSP.SPSitoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, GUID_NULLO, NomeSito)
                    If OggettoSP.ErroreProcedura = True Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(OggettoSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, OggettoSP.DescrizioneErrore)
                    Else
                        ' The lookup is repeated after creation to read the new SIDSito, with the
                        ' parameter added again to the new command.
                        ComandoSQL = New SqlCommand(StringaComandoSQL, ConnessioneSQL)
                        ComandoSQL.Parameters.AddWithValue("@DescrizioneSito", If(NomeSito, ""))
                        Try
                            DatiSQL = ComandoSQL.ExecuteReader()
                        Catch ex As Exception
                            ErroreNellaConnessione = True
                            StringaEccezione = ex.Message
                        End Try
                        If ErroreNellaConnessione = False Then
                            With DatiSQL
                                If .HasRows = True Then
                                    .Read()
                                    Sito = .GetGuid(0)
                                    Risultato = True
                                Else
                                    StringaDiErrore = My.Resources.Resources.Impossibile_proseguire & ". " & My.Resources.Resources.Errore_durante_la_lettura_della_tabella & " Siti"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(StringaDiErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaDiErrore)
                                End If
                                .Close()
                            End With
                        Else
                            StringaDiErrore = StringaEccezione
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(StringaDiErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                            System.Windows.Forms.Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaDiErrore)
                        End If
                    End If
                End If
            Else
                StringaDiErrore = StringaEccezione
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(StringaDiErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                System.Windows.Forms.Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaDiErrore)
            End If
            ' The connection is closed however the lookup and create steps ended.
            ConnessioneSQL.Close()
        End If

        ' True only when Sito was assigned, either the placeholder or a GUID read from Siti.
        Return Risultato
    End Function

    ''' <summary>
    ''' Same find-or-create flow for a building under an area and a site. Area and Sito should come
    ''' from the earlier calls, since both filter the lookup and are passed to
    ''' SPBuildingCreaOModifica. Failures are reported through a message box and the log grid, and
    ''' the method returns False.
    ''' </summary>
    Public Function CreaAggiornaBuilding(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As System.Guid, ByVal NomeOrganizzazione As String, ByVal Area As System.Guid, ByVal NomeArea As String, ByVal Sito As System.Guid, ByVal NomeSito As String, ByRef Building As System.Guid, ByVal NomeBuilding As String) As Boolean
        Dim Risultato As Boolean = False

        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim DatiSQL As SqlDataReader = Nothing
        Dim ErroreNellaConnessione As Boolean = False
        Dim StringaEccezione As String = ""
        Dim StringaComandoSQL As String = ""
        Dim StringaDiErrore As String = ""

        Dim OggettoSP As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' The shortcut tests Area, not Sito, for GUID_SISTEMA; it returns the placeholder for the
        ' building too.
        If Area = ModuloInizio.GUID_SISTEMA Then
            'Abbiamo trovato una tabella monouso 
            Building = ModuloInizio.GUID_SISTEMA
            Risultato = True
        Else
            ConnessioneSQL = New SqlConnection(OggettoSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneSQL.Open()
            Catch ex As Exception
                ErroreNellaConnessione = True
                StringaEccezione = ex.Message
            End Try
            'Cerchiamo nella tabella Buildings  
            StringaComandoSQL = "Select SIDBuilding"
            StringaComandoSQL = StringaComandoSQL & " from Buildings"
            StringaComandoSQL = StringaComandoSQL & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            StringaComandoSQL = StringaComandoSQL & "   and SIDArea = '" & Area.ToString & "'"
            ' A building is matched on the full organization, area and site chain plus its
            ' description.
            StringaComandoSQL = StringaComandoSQL & "   and SIDSito = '" & Sito.ToString & "'"
            StringaComandoSQL = StringaComandoSQL & "   and DescrizioneBuilding = @DescrizioneBuilding"
            ComandoSQL = New SqlCommand(StringaComandoSQL, ConnessioneSQL)
            ComandoSQL.Parameters.AddWithValue("@DescrizioneBuilding", If(NomeBuilding, ""))
            If ErroreNellaConnessione = False Then
                Try
                    DatiSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    ErroreNellaConnessione = True
                    StringaEccezione = ex.Message
                End Try
            End If
            If ErroreNellaConnessione = False Then
                With DatiSQL
                    If .HasRows = True Then
                        .Read()
                        Building = .GetGuid(0)
                        Risultato = True
                    End If
                    ' Closing here frees the connection for the re-query that follows a create.
                    .Close()
                End With

                If Risultato = False Then
                    ' The info row gives the full organization\area\site\building path.
                    StringaDiErrore = My.Resources.Resources.Creazione_building & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "."
                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, StringaDiErrore)

                    'Non l'abbiamo trovato: creiamo il Building
                    OggettoSP.SPBuildingCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, Sito, GUID_NULLO, NomeBuilding)
                    If OggettoSP.ErroreProcedura = True Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(OggettoSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        System.Windows.Forms.Application.DoEvents()
                        ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, OggettoSP.DescrizioneErrore)
                    Else
                        ' A new command is built from the same SQL and needs its own
                        ' @DescrizioneBuilding parameter.
                        ComandoSQL = New SqlCommand(StringaComandoSQL, ConnessioneSQL)
                        ComandoSQL.Parameters.AddWithValue("@DescrizioneBuilding", If(NomeBuilding, ""))
                        Try
                            DatiSQL = ComandoSQL.ExecuteReader()
                        Catch ex As Exception
                            ErroreNellaConnessione = True
                            StringaEccezione = ex.Message
                        End Try
                        If ErroreNellaConnessione = False Then
                            With DatiSQL
                                If .HasRows = True Then
                                    .Read()
                                    Building = .GetGuid(0)
                                    Risultato = True
                                Else
                                    StringaDiErrore = My.Resources.Resources.Impossibile_proseguire & ". " & My.Resources.Resources.Errore_durante_la_lettura_della_tabella & " Buildings"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(StringaDiErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                    System.Windows.Forms.Application.DoEvents()
                                    ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaDiErrore)
                                End If
                                .Close()
                            End With
                        Else
                            StringaDiErrore = StringaEccezione
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(StringaDiErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                            System.Windows.Forms.Application.DoEvents()
                            ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaDiErrore)
                        End If
                    End If
                End If
            Else
                StringaDiErrore = StringaEccezione
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(StringaDiErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                System.Windows.Forms.Application.DoEvents()
                ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaDiErrore)
            End If
            ' The connection opened for this method is closed before returning.
            ConnessioneSQL.Close()
        End If

        Return Risultato
    End Function

#End Region

End Class
