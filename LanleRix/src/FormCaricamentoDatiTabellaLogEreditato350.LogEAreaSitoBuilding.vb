' Supports a form that imports rows and reports progress in GrigliaDatiVB. Two helpers split
' tab-separated text, two subs build and fill a three-column log grid, one function turns a
' workstation SID into a location path, and three functions find or create Area, Site and Building
' rows by description. The find-or-create functions are meant to run in hierarchy order, since
' each one's ByRef output Guid is an input key of the next, and a system area makes all three
' yield GUID_SISTEMA. ScriviIntestazioneLog must run before ScriviRigaLog, which addresses columns
' by name, and database failures appear both in a message box and as log rows.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls

Partial Public Class FormCaricamentoDatiTabellaLogEreditato350
    Inherits FormMDIChildGenerico

#Region "Variabili e costanti"


#End Region


#Region "declarations"
    ''' <summary>
    ''' Returns the characters before the first tab, with every double quote removed. For example,
    ''' "AB"&lt;tab&gt;C yields AB, a line with no tab yields the whole line without quotes, and an
    ''' empty string yields an empty string.
    ''' </summary>
    Private Function PrimoCampo(Stringa As String) As String
        Dim Car As Integer
        Dim StringaRes As String

        StringaRes = ""
        ' Mid past the end returns an empty string instead of throwing, so evaluating both sides
        ' of Or cannot fail; the loop ends at the first tab or once Car passes the length.
        Car = 1 : Do Until Mid(Stringa, Car, 1) = vbTab Or Car > Len(Stringa)
            If Mid(Stringa, Car, 1) <> """" Then
                StringaRes = StringaRes & Mid(Stringa, Car, 1)
            End If
            Car = Car + 1
        Loop
        Return StringaRes
    End Function

    ''' <summary>
    ''' Returns everything after the first tab, with quotes kept. For "AB&lt;tab&gt;CD" the loop
    ''' stops at j = 3 and Right takes 5 - 3 = 2 characters, giving CD; with no tab, or with a tab
    ''' as the last character, j ends at the length and the result is empty. Used together with
    ''' PrimoCampo, this lets a caller peel a tab-separated line one field at a time.
    ''' </summary>
    Private Function TuttoIlResto(Stringa As String) As String
        Dim j As Integer

        ' Stopping at j >= Len rather than > Len keeps Len - j at zero, not negative, when no tab
        ' is found.
        j = 1 : Do Until Mid(Stringa, j, 1) = vbTab Or j >= Len(Stringa)
            j = j + 1
        Loop
        ' Guards the empty string, where the loop ends at j = 1 and Len - j would be -1.
        If Len(Stringa) > 0 Then
            TuttoIlResto = Strings.Right(Stringa, Len(Stringa) - j)
        Else
            TuttoIlResto = ""
        End If
    End Function

    'Scrive l'intestazione nella griglia che riporta il log
    Private Sub ScriviIntestazioneLog()

        ' Builds the three log columns NumeroRiga, TipoMessaggio and Messaggio from scratch;
        ' ScriviRigaLog finds them by these Name values, so renaming one here breaks every log
        ' write.
        Dim ColNumeroRiga As New DataGridViewTextBoxColumn
        Dim ColTipoMessaggio As New DataGridViewImageAndTextColumn
        Dim ColMessaggio As New DataGridViewTextBoxColumn

        ' Clearing first lets the header be rebuilt without duplicating columns.
        GrigliaDatiVB.Columns.Clear()

        ' Long matches the type of the NumeroRiga parameter of ScriviRigaLog.
        ColNumeroRiga.ValueType = CLng(0).GetType
        ' FontStyle.Regular is zero, so Or leaves the grid's style unchanged and the column just
        ' gets its own Font instance.
        ColNumeroRiga.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColNumeroRiga.DefaultCellStyle.Format = ""
        ColNumeroRiga.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColNumeroRiga.HeaderText = My.Resources.Riga
        ColNumeroRiga.Name = "NumeroRiga"
        ColNumeroRiga.Visible = True
        ColNumeroRiga.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Non-sortable columns keep the log in the order the rows were written.
        ColNumeroRiga.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColNumeroRiga)

        ' This column type is required, because ScriviRigaLog converts its cells to
        ' DataGridViewImageAndTextCell.
        ColTipoMessaggio.ValueType = New String("").GetType
        ColTipoMessaggio.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColTipoMessaggio.DefaultCellStyle.Format = ""
        ColTipoMessaggio.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColTipoMessaggio.HeaderText = My.Resources.Livello
        ColTipoMessaggio.Name = "TipoMessaggio"
        ColTipoMessaggio.Visible = True
        ColTipoMessaggio.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColTipoMessaggio.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColTipoMessaggio)

        ColMessaggio.ValueType = New String("").GetType
        ColMessaggio.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColMessaggio.DefaultCellStyle.Format = ""
        ColMessaggio.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColMessaggio.HeaderText = My.Resources.Messaggio
        ColMessaggio.Name = "Messaggio"
        ColMessaggio.Visible = True
        ColMessaggio.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColMessaggio.SortMode = DataGridViewColumnSortMode.NotSortable
        GrigliaDatiVB.Columns.Add(ColMessaggio)

    End Sub

    'Scrive una riga di log nella griglia delle costruzioni VB
    Private Sub ScriviRigaLog(NumeroRiga As Long, TipoRiga As TipoRigaLog, StringaRiga As String)
        ' The padding after the level text leaves a gap before the icon drawn in the same cell.
        Const DISTANZA_TESTO_IMMAGINE As String = "     "
        Dim CellaTipoMessaggio As DataGridViewImageAndTextCell
        Dim NuovaRiga As Integer

        ' Rows.Add returns the index of the new row, which addresses every cell below.
        NuovaRiga = GrigliaDatiVB.Rows.Add()
        With GrigliaDatiVB
            .Item(.Columns("NumeroRiga").Index, NuovaRiga).Value = NumeroRiga
            ' The conversion to DataGridViewImageAndTextCell only works while TipoMessaggio is
            ' built as an image-and-text column.
            CellaTipoMessaggio = .Item(.Columns("TipoMessaggio").Index, NuovaRiga)
            ' A TipoRiga outside these three cases leaves the level cell without text or icon.
            Select Case TipoRiga
                Case TipoRigaLog.RIGA_INFO
                    CellaTipoMessaggio.Testo = My.Resources.Info & DISTANZA_TESTO_IMMAGINE
                    CellaTipoMessaggio.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_INFO)
                Case TipoRigaLog.RIGA_WARNING
                    CellaTipoMessaggio.Value = My.Resources.Avviso & DISTANZA_TESTO_IMMAGINE
                    CellaTipoMessaggio.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_WARNING)
                Case TipoRigaLog.RIGA_ERRORE
                    CellaTipoMessaggio.Value = My.Resources.Critico & DISTANZA_TESTO_IMMAGINE
                    CellaTipoMessaggio.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_ERRORE)
            End Select
            .Item(.Columns("Messaggio").Index, NuovaRiga).Value = StringaRiga
            .Rows(NuovaRiga).Cells(0).Selected = True
            ' DoEvents lets the grid repaint between writes during a long import, and it also lets
            ' other pending UI events run before this sub returns.
            System.Windows.Forms.Application.DoEvents()
            ' Column resizing is costly, so it runs for each of the first 100 rows and afterwards
            ' only on multiples of 50: row 99 resizes, row 120 does not, and row 150 does.
            If Int(NuovaRiga / 50) * 50 = NuovaRiga Or NuovaRiga < 100 Then
                .AutoResizeColumns()
            End If
        End With
    End Sub

    ''' <summary>
    ''' For the two system workstations, returns a localized label without touching the database.
    ''' Otherwise joins Postazioni to its Organizzazioni, Aree, Siti, Buildings, Piani and Rooms
    ''' rows on the full key chain and joins their trimmed descriptions with backslashes, e.g.
    ''' Org\A\S\B\P\R. An unknown workstation gives five bare backslashes, and a connection or query
    ''' failure returns the exception message in place of the path.
    ''' </summary>
    Public Function StringaPosizionePostazione(ByVal NomeServer As String, ByVal NomeDataBase As String _
                                               , ByVal ConnectionTimeOut As Short _
                                               , ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As String
        'ritorna 'Carico' oppure 'Scarico' per le postazioni di sistema,
        'altrimenti 'Organizzazione\Area\Sito\Building\Piano\Room' della postazione
        Dim StringaRitorno As String = ""
        Dim ConnString As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim MyReader As SqlDataReader = Nothing   'necessario perché poi esce su catch nella lettura
        Dim Query As String = ""
        Dim Errore As Boolean = False
        Dim DesOrganizzazione As String = ""
        Dim DesArea As String = ""
        Dim DesSito As String = ""
        Dim DesBuilding As String = ""
        Dim DesPiano As String = ""
        Dim DesRoom As String = ""

        ' Checked first so that the system workstations never need a connection.
        If SIDPostazione = GUID_POSTAZIONE_CARICO Or SIDPostazione = GUID_POSTAZIONE_SCARICO_250 Then
            If SIDPostazione = GUID_POSTAZIONE_CARICO Then
                StringaRitorno = My.Resources.Carico
            Else
                StringaRitorno = My.Resources.Scarico
            End If
        Else
            ' Unlike the find-or-create functions, this uses the server and database passed in,
            ' not the form's internal ones.
            ConnString = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))
            Try
                ConnString.Open()
            Catch ex As Exception
                Errore = True
                StringaRitorno = ex.Message
            End Try
            If Not Errore Then
                Query = "Select Organizzazioni.DescrizioneOrganizzazione, Aree.DescrizioneArea, Siti.DescrizioneSito,"
                Query = Query & " Buildings.DescrizioneBuilding, Piani.DescrizionePiano, Rooms.DescrizioneRoom, Postazioni.DescrizionePostazione"
                Query = Query & " from Postazioni"
                Query = Query & " inner join Organizzazioni"
                Query = Query & "   on Postazioni.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Query = Query & " inner join Aree"
                Query = Query & "   on (Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
                Query = Query & "   and Postazioni.SIDArea = Aree.SIDArea)"
                Query = Query & " inner join Siti"
                Query = Query & "   on (Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
                Query = Query & "   and Postazioni.SIDArea = Siti.SIDArea"
                Query = Query & "   and Postazioni.SIDSito = Siti.SIDSito)"
                Query = Query & " inner join Buildings"
                Query = Query & "   on (Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
                Query = Query & "   and Postazioni.SIDArea = Buildings.SIDArea"
                Query = Query & "   and Postazioni.SIDSito = Buildings.SIDSito"
                Query = Query & "   and Postazioni.SIDBuilding = Buildings.SIDBuilding)"
                Query = Query & " inner join Piani"
                Query = Query & "   on (Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
                Query = Query & "   and Postazioni.SIDArea = Piani.SIDArea"
                Query = Query & "   and Postazioni.SIDSito = Piani.SIDSito"
                Query = Query & "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
                Query = Query & "   and Postazioni.SIDPiano= Piani.SIDPiano)"
                Query = Query & " inner join Rooms"
                Query = Query & "   on (Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
                Query = Query & "   and Postazioni.SIDArea = Rooms.SIDArea"
                Query = Query & "   and Postazioni.SIDSito = Rooms.SIDSito"
                Query = Query & "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
                Query = Query & "   and Postazioni.SIDPiano= Rooms.SIDPiano"
                Query = Query & "   and Postazioni.SIDRoom = Rooms.SIDRoom)"
                ' Guid.ToString yields only hex digits and hyphens, so both SIDs are inlined as
                ' quoted literals.
                Query = Query & " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Query = Query & "   and Postazioni.SIDPostazione = '" & SIDPostazione.ToString & "'"
                SqlCmd = New SqlCommand(Query, ConnString)
                Try
                    MyReader = SqlCmd.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    StringaRitorno = ex.Message
                End Try
                If Not Errore Then
                    With MyReader
                        ' Only the first matching row is read, and its descriptions are copied out
                        ' before the reader closes.
                        If .HasRows Then
                            .Read()
                            DesOrganizzazione = Trim(.GetString(0))
                            DesArea = Trim(.GetString(1))
                            DesSito = Trim(.GetString(2))
                            DesBuilding = Trim(.GetString(3))
                            DesPiano = Trim(.GetString(4))
                            DesRoom = Trim(.GetString(5))
                        Else
                            DesOrganizzazione = ""
                            DesArea = ""
                            DesSito = ""
                            DesBuilding = ""
                            DesPiano = ""
                            DesRoom = ""
                        End If
                        ' The reader is closed before the connection closes at the end of this
                        ' branch.
                        .Close()
                    End With     'MyReader
                    StringaRitorno = DesOrganizzazione
                    StringaRitorno = StringaRitorno & "\" & DesArea
                    StringaRitorno = StringaRitorno & "\" & DesSito
                    StringaRitorno = StringaRitorno & "\" & DesBuilding
                    StringaRitorno = StringaRitorno & "\" & DesPiano
                    StringaRitorno = StringaRitorno & "\" & DesRoom
                End If
                ConnString.Close()
            End If            'If Not Errore

        End If        'If SIDPostazione = GUID_POSTAZIONE_CARICO Or SIDPostazione = GUID_POSTAZIONE_SCARICO_250

        Return StringaRitorno

    End Function     'StringaPosizionePostazione


    ''' <summary>
    ''' Resolves an area name to its SIDArea in Area, creating the area through SPAreaCreaOModifica
    ''' when no row matches. A blank name, or one equal to NomeAreaScarico ignoring case, maps to
    ''' GUID_SISTEMA with no database access. Every failure is shown in a message box and written as
    ''' an error row under RigaCorrente; the function then returns False and leaves Area as the
    ''' caller passed it.
    ''' </summary>
    Public Function CreaAggiornaArea(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String _
                                     , ByRef Area As Guid, ByVal NomeArea As String) As Boolean
        'ritorna True se alla fine l'area è stata creata oppure se era già presente
        'salva SIDArea che trova
        Dim RitornoOK As Boolean = False
        Dim ConnString As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim MyReader As SqlDataReader
        Dim Errore As Boolean = False
        Dim MsgErrore As String = ""
        Dim Query As String = ""
        Dim MsgLog As String = ""

        ' UCase makes the comparison case-insensitive, but only the blank test trims, so a padded
        ' name does not match NomeAreaScarico.
        If UCase(NomeArea) = UCase(NomeAreaScarico) Or Trim(NomeArea) = "" Then
            Area = GUID_SISTEMA
            RitornoOK = True
        Else
            ' A failed Open only sets Errore; the query is still built, but its execution is
            ' skipped and the error is reported further down.
            ConnString = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnString.Open()
            Catch ex As Exception
                Errore = True
                MsgErrore = ex.Message
            End Try
            'legge SIDArea dell'Area letta
            Query = "Select SIDArea"
            Query = Query & " from Aree"
            ' The organization GUID is inlined, while the description goes through a parameter, so
            ' any characters in the area name reach SQL as data.
            Query = Query & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Query = Query & "   and DescrizioneArea = @DescrizioneArea"
            SqlCmd = New SqlCommand(Query, ConnString)
            SqlCmd.Parameters.AddWithValue("@DescrizioneArea", If(NomeArea, ""))
            If Not Errore Then
                Try
                    MyReader = SqlCmd.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MsgErrore = ex.Message
                End Try
            End If
            If Not Errore Then
                ' If several areas share the description, the first row returned wins.
                With MyReader
                    If .HasRows Then
                        .Read()
                        Area = .GetGuid(0)
                        RitornoOK = True
                    End If
                    .Close()
                End With     'MyReader
                '
                '18/04/2005
                'aggiunta parte di codice che deve verificare se l'area NON è presente
                'e crearla nel DB esattamente come hanno fatto la stessa cosa
                'per l'organizzazione
                '
                If Not (RitornoOK) Then
                    'area sul DB non esistente ==> la creo
                    MsgLog = My.Resources.Creazione_area & " " & NomeOrganizzazione _
                    & "\" & NomeArea & "."
                    ' The info row is written before the stored procedure runs, so a failed
                    ' creation shows as an info row followed by an error row with the same number.
                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MsgLog)
                    ' The SID of the new area does not come back from this call, which is why the
                    ' same lookup query is run again afterwards.
                    Call LogiXSP_internal.SPAreaCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, GUID_NULLO, NomeArea)
                    ' The procedure reports failure through ErroreProcedura and DescrizioneErrore
                    ' on LogiXSP_internal, which are read right after the call.
                    If LogiXSP_internal.ErroreProcedura Then
                        ' Columns are resized before the modal box so that the log behind it is
                        ' readable; the same sequence repeats on every error path below.
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        'rilegge SIDArea per aver il SID della riga appena creata
                        SqlCmd = New SqlCommand(Query, ConnString)
                        SqlCmd.Parameters.AddWithValue("@DescrizioneArea", If(NomeArea, ""))
                        Try
                            MyReader = SqlCmd.ExecuteReader
                        Catch ex As Exception
                            Errore = True
                            MsgErrore = ex.Message
                        End Try
                        If Not Errore Then
                            With MyReader
                                If .HasRows Then
                                    .Read()
                                    Area = .GetGuid(0)
                                    RitornoOK = True
                                Else
                                    'errore in fase di lettura, non dovrebbe mai essere
                                    MsgLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Aree"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MsgLog, vbCritical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgLog)
                                End If
                                .Close()
                            End With     'MyReader
                        Else
                            'errore di lettura
                            MsgLog = MsgErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MsgLog, vbCritical, My.Resources.Attenzione)
                            Application.DoEvents()
                            Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgLog)
                        End If
                    End If
                End If
            Else
                'errore al momento della lettura nella tabella Aree
                MsgLog = MsgErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MsgLog, vbCritical, My.Resources.Attenzione)
                Application.DoEvents()
                Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgLog)
            End If            'If Not Errore
            ' Close runs on every path of this branch, including when Open failed, which
            ' SqlConnection allows without error.
            ConnString.Close()
        End If

        ' True means Area now holds an existing, newly created or system SID; False means an error
        ' has already been shown and logged.
        Return RitornoOK

    End Function    'CreaAggiornaArea

    ''' <summary>
    ''' Follows the same find-or-create pattern as CreaAggiornaArea, one level down. The site is
    ''' looked up by organization, area and description, created through SPSitoCreaOModifica under
    ''' Area if it is missing, then read back to fill Sito. NomeArea appears only in the log text.
    ''' </summary>
    Public Function CreaAggiornaSito(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String _
                                     , ByVal Area As Guid, ByVal NomeArea As String _
                                     , ByRef Sito As Guid, ByVal NomeSito As String) As Boolean
        'ritorna True se alla fine il sito è stato creato oppure se era già presente
        'salva SIDSito che trova
        Dim RitornoOK As Boolean = False
        Dim FromDB As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim MyReader As SqlDataReader
        Dim Errore As Boolean = False
        Dim MsgErrore As String = ""
        Dim Query As String = ""
        Dim MsgLog As String = ""

        ' The system area from CreaAggiornaArea carries down, so its site is GUID_SISTEMA too and
        ' nothing is read or created.
        If Area = GUID_SISTEMA Then
            Sito = GUID_SISTEMA
            RitornoOK = True
        Else
            FromDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                FromDB.Open()
            Catch ex As Exception
                Errore = True
                MsgErrore = ex.Message
            End Try
            'legge SIDSito del Sito letto
            Query = "Select SIDSito"
            Query = Query & " from Siti"
            Query = Query & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            ' Because SIDArea is also matched, the same site name under two areas resolves to two
            ' different sites.
            Query = Query & "   and SIDArea = '" & Area.ToString & "'"
            Query = Query & "   and DescrizioneSito = @DescrizioneSito"
            SqlCmd = New SqlCommand(Query, FromDB)
            SqlCmd.Parameters.AddWithValue("@DescrizioneSito", If(NomeSito, ""))
            If Not Errore Then
                Try
                    MyReader = SqlCmd.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MsgErrore = ex.Message
                End Try
            End If
            If Not Errore Then
                With MyReader
                    If .HasRows Then
                        .Read()
                        Sito = .GetGuid(0)
                        RitornoOK = True
                    End If
                    .Close()
                End With     'MyReader
                '
                '18/04/2005
                'aggiunta parte di codice che deve verificare se il sito NON è presente
                'e crearlo nel DB esattamente come hanno fatto la stessa cosa
                'per l'organizzazione
                '
                '19/04/2005
                'l'area potrebbe non esistere e deve essere inserita anche quella prima del sito
                '
                If Not (RitornoOK) Then
                    'sito sul DB non esistente ==> lo creo
                    MsgLog = My.Resources.Creazione_sito & " " & NomeOrganizzazione _
                    & "\" & NomeArea _
                    & "\" & NomeSito & "."
                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MsgLog)
                    ' The site is created inside the Area resolved earlier; the GUID_SISTEMA check
                    ' above keeps the system area out of this call.
                    Call LogiXSP_internal.SPSitoCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, GUID_NULLO, NomeSito)
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        'rilegge SIDSito per aver il SID della riga appena creata
                        SqlCmd = New SqlCommand(Query, FromDB)
                        SqlCmd.Parameters.AddWithValue("@DescrizioneSito", If(NomeSito, ""))
                        Try
                            MyReader = SqlCmd.ExecuteReader
                        Catch ex As Exception
                            Errore = True
                            MsgErrore = ex.Message
                        End Try
                        If Not Errore Then
                            With MyReader
                                If .HasRows Then
                                    .Read()
                                    Sito = .GetGuid(0)
                                    RitornoOK = True
                                Else
                                    'errore in fase di lettura, non dovrebbe mai essere
                                    MsgLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Siti"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MsgLog, vbCritical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgLog)
                                End If
                                .Close()
                            End With     'MyReader
                        Else
                            'errore di lettura
                            MsgLog = MsgErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MsgLog, vbCritical, My.Resources.Attenzione)
                            Application.DoEvents()
                            Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgLog)
                        End If
                    End If
                End If
            Else
                'errore al momento della lettura nella tabella Siti
                MsgLog = MsgErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MsgLog, vbCritical, My.Resources.Attenzione)
                Application.DoEvents()
                Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgLog)
            End If            'If Not Errore
            ' The connection opened above is closed on every path of this branch, including a
            ' failed Open.
            FromDB.Close()
        End If

        ' True means Sito holds an existing, newly created or system SID; False means an error has
        ' already been shown and logged.
        Return RitornoOK

    End Function    'CreaAggiornaSito

    ''' <summary>
    ''' Find-or-create for a building, keyed on organization, area, site and description. A missing
    ''' building is created through SPBuildingCreaOModifica and then read back to fill Building. The
    ''' same message-box, error-row and False-return handling as in the area and site versions
    ''' applies.
    ''' </summary>
    Public Function CreaAggiornaBuilding(ByVal RigaCorrente As Integer, ByVal NomeAreaScarico As String, ByVal Organizzazione As Guid, ByVal NomeOrganizzazione As String _
                                         , ByVal Area As Guid, ByVal NomeArea As String _
                                         , ByVal Sito As Guid, ByVal NomeSito As String _
                                         , ByRef Building As Guid, ByVal NomeBuilding As String) As Boolean
        'ritorna True se alla fine il building è stato creato oppure se era già presente
        'salva SIDBuilding che trova
        Dim RitornoOK As Boolean = False
        Dim FromDB As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim MyReader As SqlDataReader
        Dim Errore As Boolean = False
        Dim MsgErrore As String = ""
        Dim Query As String = ""
        Dim MsgLog As String = ""


        ' The test is on Area rather than Sito, so a system area gives a system building whatever
        ' Sito holds.
        If Area = GUID_SISTEMA Then
            Building = GUID_SISTEMA
            RitornoOK = True
        Else
            FromDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                FromDB.Open()
            Catch ex As Exception
                Errore = True
                MsgErrore = ex.Message
            End Try
            'legge SIDBuilding del Building letto
            Query = "Select SIDBuilding"
            Query = Query & " from Buildings"
            Query = Query & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Query = Query & "   and SIDArea = '" & Area.ToString & "'"
            ' Sito is expected to come from CreaAggiornaSito for the same Area, since all three
            ' keys must match the stored row.
            Query = Query & "   and SIDSito = '" & Sito.ToString & "'"
            Query = Query & "   and DescrizioneBuilding = @DescrizioneBuilding"
            SqlCmd = New SqlCommand(Query, FromDB)
            SqlCmd.Parameters.AddWithValue("@DescrizioneBuilding", If(NomeBuilding, ""))
            If Not Errore Then
                Try
                    MyReader = SqlCmd.ExecuteReader
                Catch ex As Exception
                    Errore = True
                    MsgErrore = ex.Message
                End Try
            End If
            If Not Errore Then
                With MyReader
                    If .HasRows Then
                        .Read()
                        Building = .GetGuid(0)
                        RitornoOK = True
                    End If
                    .Close()
                End With     'MyReader
                '
                '18/04/2005
                'aggiunta parte di codice che deve verificare se il building NON è presente
                'e crearlo nel DB esattamente come hanno fatto la stessa cosa
                'per l'organizzazione
                '
                '19/04/2005
                'l'area/sito potrebbero non esistere
                'e devono essere inseriti anche quelle prima del building
                '
                If Not (RitornoOK) Then
                    'building sul DB non esistente ==> lo creo
                    MsgLog = My.Resources.Creazione_building & " " & NomeOrganizzazione _
                    & "\" & NomeArea _
                    & "\" & NomeSito _
                    & "\" & NomeBuilding & "."
                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_INFO, MsgLog)
                    ' The building is created under the given Organizzazione, Area and Sito, with
                    ' GUID_NULLO passed in the same position as in the area and site creations.
                    Call LogiXSP_internal.SPBuildingCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Organizzazione, Area, Sito, GUID_NULLO, NomeBuilding)
                    If LogiXSP_internal.ErroreProcedura Then
                        GrigliaDatiVB.AutoResizeColumns()
                        MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Application.DoEvents()
                        Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, LogiXSP_internal.DescrizioneErrore)
                    Else
                        'rilegge SIDBuilding per aver il SID della riga appena creata
                        SqlCmd = New SqlCommand(Query, FromDB)
                        SqlCmd.Parameters.AddWithValue("@DescrizioneBuilding", If(NomeBuilding, ""))
                        Try
                            MyReader = SqlCmd.ExecuteReader
                        Catch ex As Exception
                            Errore = True
                            MsgErrore = ex.Message
                        End Try
                        If Not Errore Then
                            With MyReader
                                If .HasRows Then
                                    .Read()
                                    Building = .GetGuid(0)
                                    RitornoOK = True
                                Else
                                    'errore in fase di lettura, non dovrebbe mai essere
                                    MsgLog = My.Resources.Impossibile_proseguire & ". " & My.Resources.Errore_durante_la_lettura_della_tabella & " Buildings"
                                    GrigliaDatiVB.AutoResizeColumns()
                                    MsgBox(MsgLog, vbCritical, My.Resources.Attenzione)
                                    Application.DoEvents()
                                    Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgLog)
                                End If
                                .Close()
                            End With     'MyReader
                        Else
                            'errore di lettura
                            MsgLog = MsgErrore
                            GrigliaDatiVB.AutoResizeColumns()
                            MsgBox(MsgLog, vbCritical, My.Resources.Attenzione)
                            Application.DoEvents()
                            Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgLog)
                        End If
                    End If
                End If
            Else
                'errore al momento della lettura nella tabella Buildings
                MsgLog = MsgErrore
                GrigliaDatiVB.AutoResizeColumns()
                MsgBox(MsgLog, vbCritical, My.Resources.Attenzione)
                Application.DoEvents()
                Call ScriviRigaLog(RigaCorrente, TipoRigaLog.RIGA_ERRORE, MsgLog)
            End If            'If Not Errore
            ' The connection is closed on every path, as in the other two find-or-create
            ' functions.
            FromDB.Close()
        End If

        ' True means Building holds an existing, newly created or system SID; False means an error
        ' has already been shown and logged.
        Return RitornoOK

    End Function    'CreaAggiornaBuilding
#End Region

End Class
