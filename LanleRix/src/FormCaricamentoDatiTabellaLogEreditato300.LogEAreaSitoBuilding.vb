' Writes progress and error rows to a three-column log grid, and finds or creates location records
' by their description. Two string helpers split a line at its first tab. ScriviIntestazioneLog
' builds the grid columns that ScriviRigaLog later finds by name, so it must run before any row is
' logged. StringaPosizionePostazione turns a station key into a backslash-separated path of
' descriptions. CreaAggiornaArea, CreaAggiornaSito and CreaAggiornaBuilding are chained: each
' returns a key ByRef, the next takes it as a parent key, and each reports failures both in a
' message box and as grid rows.
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.Forms

Partial Class FormCaricamentoDatiTabellaLogEreditato300
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Returns the text before the first tab, or the whole string when there is no tab, with every
    ''' double quote left out. For the input "X1" followed by a tab and more text, the scan stops at
    ''' the tab in position 5 and returns X1.
    ''' </summary>
    Private Function PrimoCampo(ByVal Stringa As String) As String
        Dim Contatore As Integer
        Dim StringaCalcolata As String

        StringaCalcolata = ""
        Contatore = 1
        ' The scan ends at a tab or one position past the last character. For an empty string,
        ' Contatore 1 is already greater than Len 0, so the loop never runs and the result is "".
        Do While Not (((Mid(Stringa, Contatore, 1) = vbTab) Or (Contatore > Len(Stringa))))
            If Mid(Stringa, Contatore, 1) <> """" Then StringaCalcolata = StringaCalcolata & Mid(Stringa, Contatore, 1)
            Contatore = Contatore + 1
        Loop
        PrimoCampo = StringaCalcolata

    End Function

    ''' <summary>
    ''' Returns everything after the first tab, with quotes kept. For "AB", a tab, then "CD" (length
    ''' 5), the scan stops at the tab in position 3, and Right takes 5 - 3 = 2 characters, giving
    ''' CD.
    ''' </summary>
    Private Function TuttoIlResto(ByVal Stringa As String) As String
        Dim StringaCalcolata As String
        Dim Contatore As Integer


        Contatore = 1
        ' Unlike PrimoCampo, this test uses >=, so the scan stops on the last character. With no
        ' tab, Contatore ends equal to Len and Right takes zero characters. A trailing tab or a
        ' one-character string also yields "".
        Do While Not (((Mid(Stringa, Contatore, 1) = vbTab) Or (Contatore >= Len(Stringa))))
            Contatore = Contatore + 1
        Loop

        ' For an empty string Contatore is 1, so Len - Contatore would be -1, and Right throws on
        ' a negative length; this branch avoids that call.
        If Len(Stringa) > 0 Then
            StringaCalcolata = Microsoft.VisualBasic.Right(Stringa, Len(Stringa) - Contatore)
        Else
            StringaCalcolata = ""
        End If

        TuttoIlResto = StringaCalcolata
    End Function

    ''' <summary>
    ''' Rebuilds the grid columns from scratch. The Name values set here are the keys ScriviRigaLog
    ''' uses to find cells, so a rename here needs the same change there.
    ''' </summary>
    Private Sub ScriviIntestazioneLog()
        Dim colonna1 As New DataGridViewTextBoxColumn
        Dim colonna2 As New DataGridViewImageAndTextColumn
        Dim colonna3 As New DataGridViewTextBoxColumn

        ' Clearing first means a repeated call leaves exactly three columns instead of appending
        ' duplicates.
        GrigliaDatiVB.Columns.Clear()


        With colonna1
            .ValueType = GetType(Int64)
            ' FontStyle.Regular is zero, so the Or keeps the grid font's own style; each column
            ' gets its own Font object.
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Riga
            .Name = "NumeroRiga"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            ' No column is sortable, so rows always stay in the order they were logged.
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        GrigliaDatiVB.Columns.Add(colonna1)

        ' The level column uses the image-and-text type so a cell can show an icon beside its
        ' label. ScriviRigaLog casts these cells to DataGridViewImageAndTextCell and depends on
        ' this type.
        colonna2.ValueType = GetType(String)
        colonna2.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        colonna2.DefaultCellStyle.Format = ""
        colonna2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        colonna2.HeaderText = My.Resources.Livello
        colonna2.Name = "TipoMessaggio"
        colonna2.Visible = True
        colonna2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        colonna2.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(colonna2)

        With colonna3
            .ValueType = GetType(String)
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Messaggio
            .Name = "Messaggio"
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
        GrigliaDatiVB.Columns.Add(colonna3)
    End Sub

    ''' <summary>
    ''' Appends one row holding the given number, an icon with a label for the level, and the
    ''' message. A TipoRiga other than the three handled cases leaves the level cell as the new row
    ''' created it.
    ''' </summary>
    Private Sub ScriviRigaLog(ByVal NumeroRiga As Int64, ByVal TipoRiga As TipoRigaLog, ByVal StringaRiga As String)
        Dim CellaTipoRiga As DataGridViewImageAndTextCell
        Dim Icone As New Icone
        Dim indiceRigaAggiunta As Integer
        Dim Spazi As String = "     "

        indiceRigaAggiunta = GrigliaDatiVB.Rows.Add
        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item("NumeroRiga").Index, indiceRigaAggiunta).Value = NumeroRiga

        ' The lookup by name needs ScriviIntestazioneLog to have run; otherwise Columns.Item
        ' returns no column and the Index access fails.
        CellaTipoRiga = CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item("TipoMessaggio").Index, indiceRigaAggiunta), DataGridViewImageAndTextCell)
        Select Case TipoRiga
            Case TipoRigaLog.RIGA_INFO
                CellaTipoRiga.Testo = My.Resources.Info & Spazi
                ' A new Icone is created on each call, and the image is picked from its
                ' ImageListDinamica by the level constant.
                CellaTipoRiga.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_LOG_INFO)
            Case TipoRigaLog.RIGA_WARNING
                CellaTipoRiga.Value = My.Resources.Avviso & Spazi
                CellaTipoRiga.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_LOG_WARNING)
            Case TipoRigaLog.RIGA_ERRORE
                CellaTipoRiga.Value = My.Resources.Critico & Spazi
                CellaTipoRiga.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_LOG_ERRORE)
        End Select

        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item("Messaggio").Index, indiceRigaAggiunta).Value = StringaRiga

        ' Selecting the first cell of the new row makes the latest entry the highlighted one.
        GrigliaDatiVB.Rows.Item(indiceRigaAggiunta).Cells(0).Selected = True

        ' Lets the form repaint and handle input while a long run keeps adding rows on the UI
        ' thread.
        Application.DoEvents()

        ' Columns are autosized for each of the first 100 rows, then only on multiples of 50.
        ' Index 99 and 100 resize, 101 to 149 do not, and 150 does. For 125, Int(125 / 50) * 50 =
        ' 100, which differs from 125.
        If (Int(indiceRigaAggiunta / 50) * 50 = indiceRigaAggiunta) Or indiceRigaAggiunta < 100 Then
            GrigliaDatiVB.AutoResizeColumns()
        End If

    End Sub

    ''' <summary>
    ''' Returns the path Organizzazione\Area\Sito\Building\Piano\Room of descriptions for a station,
    ''' a resource label for the two special stations, or an exception message. Nothing in the
    ''' return value tells the caller which of these it got.
    ''' </summary>
    Public Function StringaPosizionePostazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As String

        Dim StringaCalcolata As String = ""
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing

        Dim SQLString As String = ""
        Dim OnError As Boolean = False

        Dim NomeOrganizzazione As String = ""
        Dim NomeArea As String = ""
        Dim NomeSito As String = ""
        Dim NomeBuilding As String = ""
        Dim NomePiano As String = ""
        Dim NomeRoom As String = ""


        ' The two special station keys are answered from resources without touching the database.
        If SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Or SIDPostazione = ModuloInizio.GUID_POSTAZIONE_SCARICO_250 Then
            If SIDPostazione = ModuloInizio.GUID_POSTAZIONE_CARICO Then
                StringaCalcolata = My.Resources.Carico
            Else
                StringaCalcolata = My.Resources.Scarico
            End If
        Else

            Connessione = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

            ' A failed Open stores its message as the result and skips the query. The connection
            ' is not closed on that path, since it never opened.
            Try
                Connessione.Open()

            Catch Errore As Exception
                OnError = True
                StringaCalcolata = Errore.Message
            End Try

            If Not (OnError) Then

                ' Every join repeats the full chain of parent keys, so each level matches only
                ' under the station's own organisation, area, site, building and floor.
                ' DescrizionePostazione is selected as column 6, but only columns 0 to 5 are read
                ' below.
                SQLString = "Select Organizzazioni.DescrizioneOrganizzazione, Aree.DescrizioneArea, Siti.DescrizioneSito,"
                SQLString = SQLString & " Buildings.DescrizioneBuilding, Piani.DescrizionePiano, Rooms.DescrizioneRoom, Postazioni.DescrizionePostazione"
                SQLString = SQLString & " from Postazioni"
                SQLString = SQLString & " inner join Organizzazioni"
                SQLString = SQLString & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                SQLString = SQLString & " inner join Aree"
                SQLString = SQLString & "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
                SQLString = SQLString & "   and Postazioni.SIDArea = Aree.SIDArea)"
                SQLString = SQLString & " inner join Siti"
                SQLString = SQLString & "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
                SQLString = SQLString & "   and Postazioni.SIDArea = Siti.SIDArea"
                SQLString = SQLString & "   and Postazioni.SIDSito = Siti.SIDSito)"
                SQLString = SQLString & " inner join Buildings"
                SQLString = SQLString & "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
                SQLString = SQLString & "   and Postazioni.SIDArea = Buildings.SIDArea"
                SQLString = SQLString & "   and Postazioni.SIDSito = Buildings.SIDSito"
                SQLString = SQLString & "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
                SQLString = SQLString & " inner join Piani"
                SQLString = SQLString & "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
                SQLString = SQLString & "   and Postazioni.SIDArea = Piani.SIDArea"
                SQLString = SQLString & "   and Postazioni.SIDSito = Piani.SIDSito"
                SQLString = SQLString & "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
                SQLString = SQLString & "   and Postazioni.SIDPiano= Piani.SIDPiano)"
                SQLString = SQLString & " inner join Rooms"
                SQLString = SQLString & "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
                SQLString = SQLString & "   and Postazioni.SIDArea = Rooms.SIDArea"
                SQLString = SQLString & "   and Postazioni.SIDSito = Rooms.SIDSito"
                SQLString = SQLString & "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
                SQLString = SQLString & "   and Postazioni.SIDPiano= Rooms.SIDPiano"
                SQLString = SQLString & "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
                ' Both keys are inlined as quoted text in their hyphenated Guid.ToString form.
                SQLString = SQLString & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                SQLString = SQLString & "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"

                Comando = New SqlClient.SqlCommand(SQLString, Connessione)

                Try
                    Lettore = Comando.ExecuteReader()

                Catch Errore As Exception
                    OnError = True
                    StringaCalcolata = Errore.Message
                End Try

                If Not (OnError) Then

                    With Lettore
                        ' Only the first row is read, and each description is trimmed before
                        ' joining.
                        If .HasRows Then
                            .Read()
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

                    ' For example, names Org1, A1, S1, B1, P1 and R1 give Org1\A1\S1\B1\P1\R1.
                    StringaCalcolata = NomeOrganizzazione
                    StringaCalcolata = StringaCalcolata & "\" & NomeArea
                    StringaCalcolata = StringaCalcolata & "\" & NomeSito
                    StringaCalcolata = StringaCalcolata & "\" & NomeBuilding
                    StringaCalcolata = StringaCalcolata & "\" & NomePiano
                    StringaCalcolata = StringaCalcolata & "\" & NomeRoom

                End If

                ' Reached whenever Open succeeded, including when the query itself failed.
                Connessione.Close()

            End If
        End If

        StringaPosizionePostazione = StringaCalcolata
    End Function


    ''' <summary>
    ''' Finds the key of the area named NomeArea in the organisation, creating the area when it is
    ''' missing, and returns True with that key in Area. On failure it shows a message box, logs an
    ''' error row numbered RigaCorrente and returns False, leaving Area as passed in.
    ''' </summary>
    Public Function CreaAggiornaArea(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByRef Area As Guid, ByVal NomeArea As String) As Boolean

        Dim Risultato As Boolean = False

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing

        Dim OnError As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQLString As String = ""
        Dim StringaAccodamentoLog As String = ""

        ' An area name equal to NomeAreaScarico ignoring case, or one that is blank or only
        ' spaces, maps to GUID_SISTEMA with no database access. CreaAggiornaSito and
        ' CreaAggiornaBuilding test for that key to skip their own lookups.
        If UCase(NomeArea) = UCase(NomeAreaScarico) Or Trim(NomeArea) = "" Then
            Area = GUID_SISTEMA
            Risultato = True
        Else
            Connessione = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                OnError = True
                MessaggioErrore = ex.Message
            End Try

            ' The organisation key is inlined as text, while the description goes through a
            ' parameter. The same SQLString is reused for the read-back after creation.
            SQLString = "Select SIDArea"
            SQLString = SQLString & " from Aree"
            SQLString = SQLString & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            SQLString = SQLString & "   and DescrizioneArea = @DescrizioneArea"

            Comando = New SqlClient.SqlCommand(SQLString, Connessione)
            Comando.Parameters.AddWithValue("@DescrizioneArea", NomeArea)
            If OnError = False Then
                Try
                    Lettore = Comando.ExecuteReader()
                Catch ex As Exception
                    OnError = True
                    MessaggioErrore = ex.Message
                End Try
            End If
            ' A failed Open has already set OnError, so the lookup is not run and the error
            ' branch reports the Open message instead.
            If Not OnError Then
                With Lettore
                    ' When several areas share the description, only the first row returned is
                    ' used.
                    If .HasRows Then
                        .Read()
                        Area = .GetGuid(0)
                        Risultato = True
                    End If
                    .Close()
                End With
                ' Not found: an info row records the creation first, then the stored procedure is
                ' called with GUID_NULLO as the area key.
                If Not Risultato Then
                    StringaAccodamentoLog = My.Resources.Creazione_area & " " & NomeOrganizzazione & "\" & NomeArea & "."
                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, StringaAccodamentoLog)
                    Call SP.SPAreaCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, NomeArea)
                    ' A procedure failure is reported through ErroreProcedura and
                    ' DescrizioneErrore, not as an exception, and the result stays False.
                    If SP.ErroreProcedura Then
                        ' Columns are resized before the modal message box, and DoEvents runs
                        ' after it, so the grid is laid out and repainted around the dialog.
                        Call GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(SP.DescrizioneErrore, vbCritical, My.Resources.Attenzione)
                        Application.DoEvents()
                        Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SP.DescrizioneErrore)
                    Else
                        ' The new area's key is not taken from the procedure call; it is read back
                        ' by repeating the same lookup on a fresh command, after the first reader
                        ' has been closed.
                        Comando = New SqlClient.SqlCommand(SQLString, Connessione)
                        Comando.Parameters.AddWithValue("@DescrizioneArea", NomeArea)
                        Try
                            Lettore = Comando.ExecuteReader()
                        Catch ex As Exception
                            OnError = True
                            MessaggioErrore = ex.Message
                        End Try
                        If Not OnError Then
                            With Lettore
                                If .HasRows Then
                                    .Read()
                                    Area = .GetGuid(0)
                                    Risultato = True
                                Else
                                    ' If the area still cannot be found after creation was
                                    ' reported as successful, the row is logged as unable to
                                    ' proceed, and False is returned.
                                    StringaAccodamentoLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Aree"
                                    Call GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(StringaAccodamentoLog, vbCritical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaAccodamentoLog)
                                End If
                                .Close()
                            End With

                        Else
                            StringaAccodamentoLog = MessaggioErrore
                            Call GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(StringaAccodamentoLog, vbCritical, My.Resources.Attenzione)
                            Application.DoEvents()
                            Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaAccodamentoLog)
                        End If

                    End If
                End If
            Else
                ' Shows and logs the exception text kept in MessaggioErrore.
                StringaAccodamentoLog = MessaggioErrore
                Call GrigliaDatiVB.AutoResizeColumns()
                MsgBox(StringaAccodamentoLog, vbCritical, My.Resources.Attenzione)
                Application.DoEvents()
                Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaAccodamentoLog)
            End If

            ' Runs on every database path, including when Open failed; closing a SqlConnection
            ' that never opened does not throw.
            Connessione.Close()
        End If

        ' True only when the area was mapped to GUID_SISTEMA, found at once, or created and then
        ' read back.
        CreaAggiornaArea = Risultato

    End Function

    ''' <summary>
    ''' Runs the same find-or-create sequence as CreaAggiornaArea for a site under Organizzazione
    ''' and Area, returning the key in Sito. NomeAreaScarico is not read in this method.
    ''' </summary>
    Public Function CreaAggiornaSito(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Area As Guid, ByVal NomeArea As String, ByRef Sito As Guid, ByVal NomeSito As String) As Boolean

        Dim Risultato As Boolean = False

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing

        Dim OnError As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQLString As String = ""
        Dim StringaAccodamentoLog As String = ""

        ' When CreaAggiornaArea mapped the area to GUID_SISTEMA, the site takes the same key
        ' without a lookup, so the system key passes down the chain.
        If Area = ModuloInizio.GUID_SISTEMA Then
            Sito = ModuloInizio.GUID_SISTEMA
            Risultato = True
        Else

            Connessione = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                OnError = True
                MessaggioErrore = ex.Message
            End Try

            ' A site is matched by description only within its organisation and area, so the same
            ' name can exist under different areas.
            SQLString = "Select SIDSito"
            SQLString = SQLString & " from Siti"
            SQLString = SQLString & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            SQLString = SQLString & "   and SIDArea = '" & Area.ToString & "'"
            SQLString = SQLString & "   and DescrizioneSito = @DescrizioneSito"


            Comando = New SqlClient.SqlCommand(SQLString, Connessione)
            Comando.Parameters.AddWithValue("@DescrizioneSito", NomeSito)
            If OnError = False Then
                Try
                    Lettore = Comando.ExecuteReader()
                Catch ex As Exception
                    OnError = True
                    MessaggioErrore = ex.Message
                End Try
            End If
            ' As in CreaAggiornaArea, a failed Open sets OnError before the lookup, and control
            ' goes straight to the error branch.
            If Not OnError Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        Sito = .GetGuid(0)
                        Risultato = True
                    End If
                    .Close()
                End With
                ' The info row shows the full path Organizzazione\Area\Sito being created.
                If Not Risultato Then
                    StringaAccodamentoLog = My.Resources.Creazione_sito & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "."
                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, StringaAccodamentoLog)
                    Call SP.SPSitoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, GUID_NULLO, NomeSito)
                    If SP.ErroreProcedura Then
                        Call GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(SP.DescrizioneErrore, vbCritical, My.Resources.Attenzione)
                        Application.DoEvents()
                        Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SP.DescrizioneErrore)
                    Else

                        ' The new site's key is read back on the still-open connection with a
                        ' fresh command carrying the same parameter.
                        Comando = New SqlClient.SqlCommand(SQLString, Connessione)
                        Comando.Parameters.AddWithValue("@DescrizioneSito", NomeSito)
                        Try
                            Lettore = Comando.ExecuteReader()
                        Catch ex As Exception
                            OnError = True
                            MessaggioErrore = ex.Message
                        End Try
                        If Not OnError Then
                            With Lettore
                                If .HasRows Then
                                    .Read()
                                    Sito = .GetGuid(0)
                                    Risultato = True
                                Else
                                    ' The table name at the end of the message identifies which
                                    ' level failed.
                                    StringaAccodamentoLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Siti"
                                    Call GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(StringaAccodamentoLog, vbCritical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaAccodamentoLog)
                                End If
                                .Close()
                            End With
                        Else
                            StringaAccodamentoLog = MessaggioErrore
                            Call GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(StringaAccodamentoLog, vbCritical, My.Resources.Attenzione)
                            Application.DoEvents()
                            Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaAccodamentoLog)
                        End If
                    End If
                End If
            Else
                ' Shows and logs the message from the failed Open or first lookup.
                StringaAccodamentoLog = MessaggioErrore
                Call GrigliaDatiVB.AutoResizeColumns()
                MsgBox(StringaAccodamentoLog, vbCritical, My.Resources.Attenzione)
                Application.DoEvents()
                Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaAccodamentoLog)
            End If

            ' Closes the connection on every path that created it, whether or not it opened.
            Connessione.Close()
        End If

        CreaAggiornaSito = Risultato

    End Function

    ''' <summary>
    ''' Find-or-create for a building under its organisation, area and site, returning the key in
    ''' Building. The system-key shortcut tests only Area, so a building under a GUID_SISTEMA area
    ''' is never looked up, whatever Sito holds.
    ''' </summary>
    Public Function CreaAggiornaBuilding(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String, ByVal Area As Guid, ByVal NomeArea As String, ByVal Sito As Guid, ByVal NomeSito As String, ByRef Building As Guid, ByVal NomeBuilding As String) As Boolean

        Dim Risultato As Boolean = False

        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing

        Dim OnError As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SQLString As String = ""
        Dim StringaAccodamentoLog As String = ""

        If Area = ModuloInizio.GUID_SISTEMA Then
            Building = ModuloInizio.GUID_SISTEMA
            Risultato = True
        Else

            Connessione = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Connessione.Open()
            Catch ex As Exception
                OnError = True
                MessaggioErrore = ex.Message
            End Try

            ' All three parent keys are inlined as text, and only the description is a parameter.
            SQLString = "Select SIDBuilding"
            SQLString = SQLString & " from Buildings"
            SQLString = SQLString & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            SQLString = SQLString & "   and SIDArea = '" & Area.ToString & "'"
            SQLString = SQLString & "   and SIDSito = '" & Sito.ToString & "'"
            SQLString = SQLString & "   and DescrizioneBuilding = @DescrizioneBuilding"

            Comando = New SqlClient.SqlCommand(SQLString, Connessione)
            Comando.Parameters.AddWithValue("@DescrizioneBuilding", NomeBuilding)
            If OnError = False Then
                Try
                    Lettore = Comando.ExecuteReader()
                Catch ex As Exception
                    OnError = True
                    MessaggioErrore = ex.Message
                End Try
            End If
            If Not OnError Then
                With Lettore
                    If .HasRows Then
                        .Read()
                        Building = .GetGuid(0)
                        Risultato = True
                    End If
                    .Close()
                End With
                ' Not found: the info row logs the full path down to the building before the
                ' procedure is called.
                If Not Risultato Then
                    StringaAccodamentoLog = My.Resources.Creazione_building & " " & NomeOrganizzazione & "\" & NomeArea & "\" & NomeSito & "\" & NomeBuilding & "."
                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, StringaAccodamentoLog)
                    ' Creation passes all three parent keys, with GUID_NULLO for the building key.
                    Call SP.SPBuildingCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, Sito, GUID_NULLO, NomeBuilding)
                    ' A procedure error leaves Building unchanged and the result False.
                    If SP.ErroreProcedura Then
                        Call GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(SP.DescrizioneErrore, vbCritical, My.Resources.Attenzione)
                        Application.DoEvents()
                        Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, SP.DescrizioneErrore)
                    Else
                        ' The building key is read back by rerunning the lookup, as for areas and
                        ' sites.
                        Comando = New SqlClient.SqlCommand(SQLString, Connessione)
                        Comando.Parameters.AddWithValue("@DescrizioneBuilding", NomeBuilding)
                        Try
                            Lettore = Comando.ExecuteReader()
                        Catch ex As Exception
                            OnError = True
                            MessaggioErrore = ex.Message
                        End Try
                        If Not OnError Then
                            With Lettore
                                If .HasRows Then
                                    .Read()
                                    Building = .GetGuid(0)
                                    Risultato = True
                                Else
                                    ' The table name at the end of the message identifies which
                                    ' level failed.
                                    StringaAccodamentoLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Buildings"
                                    Call GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(StringaAccodamentoLog, vbCritical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaAccodamentoLog)
                                End If
                                .Close()
                            End With
                        Else
                            StringaAccodamentoLog = MessaggioErrore
                            Call GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(StringaAccodamentoLog, vbCritical, My.Resources.Attenzione)
                            Application.DoEvents()
                            Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaAccodamentoLog)
                        End If
                    End If
                End If
            Else
                ' Shows and logs the message from the failed Open or first lookup.
                StringaAccodamentoLog = MessaggioErrore
                Call GrigliaDatiVB.AutoResizeColumns()
                MsgBox(StringaAccodamentoLog, vbCritical, My.Resources.Attenzione)
                Application.DoEvents()
                Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, StringaAccodamentoLog)
            End If

            ' Reached on every path that created the connection, including after a failed Open.
            Connessione.Close()
        End If

        ' True only when the area is the system key, or the building was found or created and then
        ' read back.
        CreaAggiornaBuilding = Risultato

    End Function

End Class
