' Shows the transfer records returned by a caller-supplied query in an MDI child grid.
' ShowNoDialogConDati stores the connection data and SQL, runs the count query to size the
' caller's progress bar, and shows the form. CaricaTabellaTrasferimentiPostazioneAsincrona then
' runs the list query and resolves each row's source and destination rooms over a second
' connection. It passes each row to AggiungiRigaTabellaTrasferimenti through shared form fields,
' so every field must be set before that call. Column order, visibility and named layouts live in
' TabellaTrasferimentiPostazione and the registry, and the context menu reloads, rebuilds columns
' or jumps to a room in the structure tree.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports LanleRix.Struttura
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LANLERIX.ImageControls
Imports LANLERIX.IconeHardware
Imports Microsoft.Win32

Public Class FormElencoTrasferimentiPostazioneEreditato
    Inherits LanleRix.FormElencoTrasferimentiPostazioneEreditatoGenerico
#Region " FINESTRA IN CODA AL THREAD "
#Region " VARIABILI A LIVELLO DI FORM "
#Region " VARIABILI PER IL CONTROLLO "
    ''' <summary>
    ''' Guards InizializzaControllo so its body runs once per form instance. It is set to True
    ''' before the rest of that body runs, so if reading the configuration throws, later calls still
    ''' skip the whole block and never retry.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False
    ''' <summary>
    ''' Registry key (under the current user) whose subkeys are this list's saved layouts, as TabellaTrasferimentiPostazione writes them.
    ''' </summary>
    Private Const CHIAVE_SOTTOMENU_LAYOUTS As String = "Software\GarbeVo\Tabelle\TabellaTrasferimentiPostazione\Layouts"
#End Region
#Region " VARIABILI PER L'ELENCO "
    ''' <summary>
    ''' Built once in InizializzaControllo with the first timeout and used here only to read
    ''' ConfigurazioneLanleRix. ShowNoDialogConDati and the loader create their own SP instances,
    ''' each with the timeout current at that moment.
    ''' </summary>
    Private LogiXSP As SP
    Private Icone As Icone
    ''' <summary>
    ''' Read once from the database in InizializzaControllo and passed unchanged to
    ''' FormElencoGestioneColonne, together with TipoQuerySQL_internal, whenever the column
    ''' management dialog is opened.
    ''' </summary>
    Private ConfigurazioneLanleRix As ConfigurazioneLanleRix = 0
    ''' <summary>
    ''' Title set by the caller. After a completed load it becomes the prefix of the final window
    ''' caption, followed by the number of rows added and the lower-cased Elementi resource in
    ''' parentheses, for example "Title (120 elementi)" for 120 rows.
    ''' </summary>
    Private TitoloFinestra As String = ""
    ''' <summary>
    ''' Count query from the caller. Only the first column of its first row is read, as an Int32,
    ''' and that value sizes the progress bar before the list query runs.
    ''' </summary>
    Private StringaCountSQL As String
    ''' <summary>
    ''' List query from the caller. The loader reads its columns by position: Guid, Guid, DateTime,
    ''' Guid, Guid, String, String. The last column may be null, but a null in any other column
    ''' throws from the typed getter.
    ''' </summary>
    Private StringaQuerySQL As String = ""

    ''' <summary>
    ''' Structure window passed in by the caller. The two Trova handlers use its Albero tree, Focus
    ''' and MostraRoom to show a row's source or destination room.
    ''' </summary>
    Private PuntatoreAsset As Asset

    ''' <summary>
    ''' Per-row scratch state shared by the loader and AggiungiRigaTabellaTrasferimenti. The loader
    ''' overwrites each field for the current record, then AggiungiRigaTabellaTrasferimenti reads
    ''' them all and packs them into the row Tag. Values from the previous record stay in place
    ''' until they are overwritten.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDAreaDa As Guid
    ''' <summary>
    ''' The four source location fields (Area, Sito, Building, Piano) are read from Rooms by
    ''' SIDRoomDa. They become GUID_NULLO when that room is not found, so they never keep a previous
    ''' record's values.
    ''' </summary>
    Private SIDSitoDa As Guid
    Private SIDBuildingDa As Guid
    Private SIDPianoDa As Guid
    Private SIDRoomDa As Guid
    Private SIDPostazione As Guid
    ''' <summary>
    ''' Destination counterparts of the source fields, filled by the second Rooms lookup keyed on
    ''' SIDRoomA, with the same GUID_NULLO fallback when no room row comes back.
    ''' </summary>
    Private SIDAreaA As Guid
    Private SIDSitoA As Guid
    Private SIDBuildingA As Guid
    Private SIDPianoA As Guid
    Private SIDRoomA As Guid
    ''' <summary>
    ''' Transfer reason, trimmed from the sixth list column. AggiungiRigaTabellaTrasferimenti writes
    ''' it as plain text into its column.
    ''' </summary>
    Private CausaleTrasferimento As String
    ''' <summary>
    ''' Trimmed login from the seventh list column. It becomes the placeholder "---\---" when
    ''' reading that column throws, which includes a null value.
    ''' </summary>
    Private LoginOperatoreModifica As String
    ''' <summary>
    ''' Date from the third list column. It is written to the date cell unless it equals DATA_DUMMY,
    ''' in which case the cell stays empty.
    ''' </summary>
    Private DataModifica As Date

    ''' <summary>
    ''' AggiungiTestataTabellaTrasferimentiPostazione replaces these column objects on every header
    ''' rebuild. Rows locate their cells by the upper-cased column name, not through these fields.
    ''' </summary>
    Private ColonnaDescrizioneOrganizzazione As New DataGridViewImageAndTextColumn()
    Private ColonnaDescrizioneAreaDa As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneSitoDa As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneBuildingDa As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePianoDa As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneRoomDa As New DataGridViewImageAndTextColumn

    Private ColonnaDescrizioneAreaA As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneSitoA As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneBuildingA As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePianoA As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneRoomA As New DataGridViewImageAndTextColumn

    ''' <summary>
    ''' Plain text columns for reason, login and date. Their cells hold values directly rather than
    ''' an image and text pair.
    ''' </summary>
    Private ColonnaCausaleTrasferimento As New DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreModifica As New DataGridViewTextBoxColumn
    Private ColonnaDataModifica As New DataGridViewTextBoxColumn

    ''' <summary>
    ''' Progress bar owned by the caller and received ByRef. This form only sets its Maximum, Value
    ''' and Visible, and hides and zeroes it when the form closes.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Row count from the count query, for example 250. The loader copies it back into the shared
    ''' bar's Maximum on every record because the bar is not owned by this form.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0
    ''' <summary>
    ''' Set only by EseguiClosing and never cleared in this class. Every polling loop and
    ''' AggiungiRigaTabellaTrasferimenti check it, so closing the form during a DoEvents call makes
    ''' the running load stop at its next check.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False
    ''' <summary>
    ''' Column metadata (order, visibility, names, headings) and the registry layouts. It is rebuilt
    ''' from the database version on each ShowNoDialogConDati call, and it is Nothing before the
    ''' first call.
    ''' </summary>
    Private TabellaTrasferimentiPostazione As TabellaTrasferimentiPostazione
#End Region
#End Region
#Region " SUBROUTINE PRIVATE "
    ''' <summary>
    ''' The body runs once per instance. Later calls with another server or timeout keep the first
    ''' LogiXSP and ConfigurazioneLanleRix, while ShowNoDialogConDati still updates the server,
    ''' database and timeout fields itself.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato Then
            SwControlloInizializzato = True
            ' This query type is what FormElencoGestioneColonne receives to know which list's
            ' columns it manages.
            TipoQuerySQL_internal = ModuliComuni.TipoQuerySQL.ELENCO_TRASFERIMENTI_POSTAZIONE
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' Uses the first call's timeout. Later calls keep this instance because the block is
            ' skipped.
            LogiXSP = New SP(ConnectionTimeOut)

            Icone = New Icone

            ' Reads with the parameters, which at this point equal the _internal fields set just
            ' above.
            ConfigurazioneLanleRix = LogiXSP.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
        End If
    End Sub
    ''' <summary>
    ''' Prepares and shows the form. It returns True when the count query ran and the form was
    ''' shown. It returns False, after a message box, when the connection, the query or the reader
    ''' failed, or when a load is already running on this form; in that last case nothing is
    ''' changed.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal Server As String, _
                                        ByVal DataBase As String, _
                                        ByVal ConnTimeOut As Short, _
                                        ByVal StringaCount As String, _
                                        ByVal StringaQuery As String, _
                                        ByRef ProgressBarCaricamento As ProgressBar, _
                                        ByRef PuntaAsset As Asset, _
                                        ByVal Titolo As String _
                                       ) As Boolean
        Dim MessaggioErrore As String = ""
        Dim ConnessioneSQLServer As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim MyDataReaderCount As SqlDataReader
        Dim ErroreSQLServer As Boolean
        ' Runs before the busy check, so even a refused call initialises the form on its first
        ' use.
        InizializzaControllo(Server, DataBase, ConnTimeOut)
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            Me.ConnectionTimeOut_internal = ConnTimeOut
            ' Stored for the Trova handlers, which navigate the structure tree of this Asset.
            PuntatoreAsset = PuntaAsset

            ' A fresh SP with this call's timeout, used for the database version and the
            ' asynchronous connection string.
            Dim LanleRixServer As New SP(ConnTimeOut)

            VersioneDataBase_internal = LanleRixServer.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            ' Rebuilding the table from the database version decides which columns exist. Any
            ' column settings held by the previous table object are replaced.
            TabellaTrasferimentiPostazione = New TabellaTrasferimentiPostazione(VersioneDataBase_internal)

            StringaCountSQL = StringaCount
            StringaQuerySQL = StringaQuery

            ProgressBarCaricamentoDati = ProgressBarCaricamento

            TitoloFinestra = Titolo

            Dim AsyncCallBackCount As IAsyncResult
            ' Opened only for the count query and closed again before the form is shown; the list
            ' query opens its own connections later.
            ConnessioneSQLServer = New SqlConnection(LanleRixServer.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                ConnessioneSQLServer.Open()
            Catch ex As Exception
                ErroreSQLServer = True
                MessaggioErrore = ex.Message
            End Try
            If Not ErroreSQLServer Then
                ComandoSQL = New SqlCommand(StringaCountSQL, ConnessioneSQLServer)
                Try
                    ' A failure to start the query shows its own message here. The error path at
                    ' the end of the method then shows MessaggioErrore as well.
                    AsyncCallBackCount = ComandoSQL.BeginExecuteReader
                Catch ex As Exception
                    ErroreSQLServer = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Not ErroreSQLServer Then
                    ' Pumps window messages while the count runs, so the interface stays
                    ' responsive. Unlike the loader, this loop does not check
                    ' SwRichiestaChiusuraForm.
                    System.Windows.Forms.Application.DoEvents()
                    While AsyncCallBackCount.IsCompleted = False
                        System.Windows.Forms.Application.DoEvents()
                    End While
                    Try
                        MyDataReaderCount = ComandoSQL.EndExecuteReader(AsyncCallBackCount)
                    Catch ex As Exception
                        ErroreSQLServer = True
                        MessaggioErrore = ex.Message
                    End Try
                    If Not ErroreSQLServer Then
                        With MyDataReaderCount
                            If .HasRows Then
                                .Read()
                                ' GetInt32 reads the first column as a 32-bit value. It is widened
                                ' to Long and then stored into the Integer Maximum, so a count of
                                ' 250 gives Maximum 250 and a saved copy of 250.
                                Dim NumeroRigheDaCaricare As Long = .GetInt32(0)
                                ProgressBarCaricamentoDati.Maximum = NumeroRigheDaCaricare
                                ProgressBarMaximumSalvato = NumeroRigheDaCaricare
                            Else
                                ProgressBarCaricamentoDati.Maximum = 0
                                ProgressBarMaximumSalvato = 0
                            End If
                            ' The reader is closed before the connection on the next statements,
                            ' so the count connection ends with no open reader.
                            .Close()
                        End With
                    End If
                End If
                ConnessioneSQLServer.Close()
            End If

            If Not ErroreSQLServer Then
                ' Show is modeless, so this returns as soon as the window appears. Loading the
                ' list happens afterwards through the loader.
                MyBase.Show()
                Return True
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return False
            End If
        Else
            ' Refuses a new query while CaricaTabellaTrasferimentiPostazioneAsincrona is still
            ' running on this instance, for example when it is called again from code reached
            ' through DoEvents.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If
    End Function
    ''' <summary>
    ''' Runs the base load first. It then tags the form with its list kind, sizes the window,
    ''' attaches the context menu to the grid and starts with no rows. Columns are created later by
    ''' the loader.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        Tag = TipoMDIChild.ELENCO_TRASFERIMENTI_POSTAZIONE

        Me.CalcolaDimensioniInizialiFinestra()

        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripTrasferimentiPostazione

        GrigliaDatiVB.Visible = True
        GrigliaDatiVB.AllowUserToOrderColumns = True

        GrigliaDatiVB.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Runs the base closing logic, then raises the flag that every loader loop polls. The shared
    ''' progress bar is zeroed and hidden here because the loader stops updating it once the flag is
    ''' set.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        SwRichiestaChiusuraForm = True
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False
    End Sub
    ''' <summary>
    ''' Loads the list into the grid. It rebuilds the header and runs the list query on one
    ''' connection. For each record it queries Rooms twice on a second connection, for the source
    ''' and then the destination location, and only then calls AggiungiRigaTabellaTrasferimenti. The
    ''' busy flag stays set for the whole run, and DoEvents keeps the window usable meanwhile.
    ''' </summary>
    Public Overrides Sub CaricaTabellaTrasferimentiPostazioneAsincrona()
        Dim ConnessioneSQLServer As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim MyDataReader As SqlDataReader
        Dim ConnessioneSecondariaSQLServer As SqlConnection
        Dim ComandoSecondarioSQL As SqlCommand
        Dim MyDataReaderSecondario As SqlDataReader
        Dim AsyncCallBackReaderSecondario As IAsyncResult
        Dim ErroreSQLServer As Boolean

        Dim StringaComandoLetturaSecondaria As String
        Dim MessaggioErrore As String = ""

        Dim Indice As Long
        ' Uses the timeout saved by ShowNoDialogConDati, so a load started from a menu matches the
        ' original settings.
        Dim LanleRixClient As New SP(ConnectionTimeOut_internal)
        Dim Stopwatch As New Stopwatch
        Dim MinutiSecondiCaricamento As String = ""

        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True
            ' Clearing rows and rebuilding the header on every load makes the grid follow the
            ' table's current column order and visibility, for example after a layout is applied
            ' or columns are shown or hidden.
            GrigliaDatiVB.Rows.Clear()
            AggiungiTestataTabellaTrasferimentiPostazione()

            Dim AsyncCallBack As IAsyncResult
            ' Two connections are needed because the main reader stays open for the whole loop. A
            ' SqlConnection without multiple active result sets allows only one open reader, so
            ' the per-record Rooms queries run on the second connection.
            ConnessioneSQLServer = New SqlConnection(LanleRixClient.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            ConnessioneSecondariaSQLServer = New SqlConnection(LanleRixClient.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            ' Both opens are attempted. If both fail, the second message replaces the first, and
            ' the load below is skipped.
            Try
                ConnessioneSQLServer.Open()
            Catch ex As Exception
                ErroreSQLServer = True
                MessaggioErrore = ex.Message
            End Try
            Try
                ConnessioneSecondariaSQLServer.Open()
            Catch ex As Exception
                ErroreSQLServer = True
                MessaggioErrore = ex.Message
            End Try

            If Not ErroreSQLServer Then
                ComandoSQL = New SqlCommand(StringaQuerySQL, ConnessioneSQLServer)
                ComandoSQL.CommandTimeout = 0 ' Per non far scattare il timeout
                AsyncCallBack = ComandoSQL.BeginExecuteReader

                System.Windows.Forms.Application.DoEvents()

                ' Shows the loading state in the caption before any rows arrive.
                Me.Text = My.Resources.Elenco_trasferimenti_per_postazione & " - " & My.Resources.Caricamento_in_corso

                ' Started once the query is under way, so the elapsed time covers both waiting for
                ' the server and reading the rows.
                Stopwatch.Start()
                ' VB's And evaluates both operands on each pass. The loop exits either when the
                ' query completes or when the form is closing, whichever happens first.
                While AsyncCallBack.IsCompleted = False And SwRichiestaChiusuraForm = False
                    ' The caption and DoEvents run only on passes where the elapsed millisecond
                    ' count is an exact multiple of 500. For example, at 1500 ms the caption shows
                    ' "00:01".
                    If Stopwatch.ElapsedMilliseconds Mod 500 = 0 Then
                        ' Right("00" & n, 2) pads to two digits, so 7 becomes "07" and 42 stays
                        ' "42". TimeSpan.Minutes is only the minutes component, so 65 minutes
                        ' displays as "05".
                        MinutiSecondiCaricamento = Strings.Right("00" & Stopwatch.Elapsed.Minutes, 2)
                        MinutiSecondiCaricamento += ":" & Strings.Right("00" & Stopwatch.Elapsed.Seconds, 2)
                        Me.Text = My.Resources.Elenco_trasferimenti_per_postazione & " - " & My.Resources.Caricamento_in_corso & " (" & MinutiSecondiCaricamento & ")"

                        System.Windows.Forms.Application.DoEvents()
                    End If
                End While

                ' When the form closed while waiting, EndExecuteReader is never called. The method
                ' goes straight to closing both connections.
                If Not SwRichiestaChiusuraForm Then
                    Try
                        MyDataReader = ComandoSQL.EndExecuteReader(AsyncCallBack)
                    Catch ex As Exception
                        ErroreSQLServer = True
                        MessaggioErrore = ex.Message
                    End Try
                    If Not ErroreSQLServer Then
                        With MyDataReader
                            ' An empty result adds no rows, leaves Indice at 0 and ends with a
                            ' caption of 0 elements.
                            If .HasRows Then
                                Indice = 0
                                ProgressBarCaricamentoDati.Visible = True
                                ProgressBarCaricamentoDati.Value = Indice
                                Dim Errore As Boolean = False
                                Try
                                    ' And does not short-circuit, so Read() is called on every
                                    ' test, including the one that ends the loop. A failed room
                                    ' lookup sets Errore and ends the loop at the next test, so
                                    ' the records after it are not shown.
                                    Do While .Read() And Not Errore And Not SwRichiestaChiusuraForm
                                        ' Pumps messages on records 0, 30, 60 and so on. The room
                                        ' lookups below also pump while they wait, so the window
                                        ' stays responsive between these points.
                                        If Indice Mod 30 = 0 Then
                                            System.Windows.Forms.Application.DoEvents()
                                        End If
                                        If Not SwRichiestaChiusuraForm Then
                                            ' Restores this form's maximum on the caller's shared
                                            ' bar before it is advanced, in case the bar was
                                            ' resized elsewhere.
                                            ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                            ProgressBarCaricamentoDati.Visible = True
                                        End If

                                        ' Reads the list columns by position. The query must
                                        ' return organisation, postazione, date, source room,
                                        ' destination room, reason and login in this order.
                                        SIDOrganizzazione = .GetGuid(0)
                                        SIDPostazione = .GetGuid(1)
                                        DataModifica = .GetDateTime(2)
                                        SIDRoomDa = .GetGuid(3)
                                        SIDRoomA = .GetGuid(4)
                                        ' A null reason makes GetString throw. The outer Catch
                                        ' then shows the message and ends the loop, and rows
                                        ' already added stay in the grid.
                                        CausaleTrasferimento = Trim(.GetString(5))
                                        Try
                                            LoginOperatoreModifica = Trim(.GetString(6))
                                        Catch ex As Exception
                                            LoginOperatoreModifica = "---\---"
                                        End Try

                                        ' Looks up the source room's location chain by
                                        ' organisation and room. Only the first row returned is
                                        ' used.
                                        StringaComandoLetturaSecondaria = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano"
                                        StringaComandoLetturaSecondaria += " from Rooms"
                                        StringaComandoLetturaSecondaria += " where SIDOrganizzazione = @SIDOrganizzazione"
                                        StringaComandoLetturaSecondaria += "   and SIDRoom = @SIDRoom"

                                        ' A new command is built for each lookup. AddWithValue
                                        ' infers the parameter type from the Guid values.
                                        ComandoSecondarioSQL = New SqlCommand(StringaComandoLetturaSecondaria, ConnessioneSecondariaSQLServer)
                                        ComandoSecondarioSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                        ComandoSecondarioSQL.Parameters.AddWithValue("@SIDRoom", SIDRoomDa)
                                        ComandoSecondarioSQL.CommandTimeout = 0 ' Per non far scattare il timeout
                                        AsyncCallBackReaderSecondario = ComandoSecondarioSQL.BeginExecuteReader

                                        ' Waits for the lookup while pumping messages. When the
                                        ' form is closing, the EndExecuteReader below is skipped.
                                        While AsyncCallBackReaderSecondario.IsCompleted = False And SwRichiestaChiusuraForm = False
                                            System.Windows.Forms.Application.DoEvents()
                                        End While

                                        If Not SwRichiestaChiusuraForm Then
                                            Try
                                                MyDataReaderSecondario = ComandoSecondarioSQL.EndExecuteReader(AsyncCallBackReaderSecondario)
                                            Catch ex As Exception
                                                Errore = True
                                                MessaggioErrore = ex.Message
                                            End Try
                                            If Not Errore Then
                                                With MyDataReaderSecondario
                                                    ' When the room is missing from Rooms, the four
                                                    ' source location fields become GUID_NULLO instead
                                                    ' of keeping the previous record's values.
                                                    If .HasRows Then
                                                        .Read()
                                                        SIDAreaDa = .GetGuid(0)
                                                        SIDSitoDa = .GetGuid(1)
                                                        SIDBuildingDa = .GetGuid(2)
                                                        SIDPianoDa = .GetGuid(3)
                                                    Else
                                                        SIDAreaDa = GUID_NULLO
                                                        SIDSitoDa = GUID_NULLO
                                                        SIDBuildingDa = GUID_NULLO
                                                        SIDPianoDa = GUID_NULLO
                                                    End If

                                                    ' The reader must be closed before the destination
                                                    ' query runs, because the second connection can hold
                                                    ' only one open reader.
                                                    .Close()
                                                End With

                                                ' Same lookup, keyed on the destination room.
                                                StringaComandoLetturaSecondaria = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano"
                                                StringaComandoLetturaSecondaria += " from Rooms"
                                                StringaComandoLetturaSecondaria += " where SIDOrganizzazione = @SIDOrganizzazione"
                                                StringaComandoLetturaSecondaria += "   and SIDRoom = @SIDRoom"

                                                ComandoSecondarioSQL = New SqlCommand(StringaComandoLetturaSecondaria, ConnessioneSecondariaSQLServer)
                                                ComandoSecondarioSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                                                ComandoSecondarioSQL.Parameters.AddWithValue("@SIDRoom", SIDRoomA)
                                                AsyncCallBackReaderSecondario = ComandoSecondarioSQL.BeginExecuteReader
                                                While AsyncCallBackReaderSecondario.IsCompleted = False And SwRichiestaChiusuraForm = False
                                                    System.Windows.Forms.Application.DoEvents()
                                                End While

                                                If Not SwRichiestaChiusuraForm Then
                                                    Try
                                                        MyDataReaderSecondario = ComandoSecondarioSQL.EndExecuteReader(AsyncCallBackReaderSecondario)
                                                    Catch ex As Exception
                                                        Errore = True
                                                        MessaggioErrore = ex.Message
                                                    End Try
                                                    If Not Errore Then
                                                        With MyDataReaderSecondario
                                                            If .HasRows Then
                                                                .Read()
                                                                SIDAreaA = .GetGuid(0)
                                                                SIDSitoA = .GetGuid(1)
                                                                SIDBuildingA = .GetGuid(2)
                                                                SIDPianoA = .GetGuid(3)
                                                            Else
                                                                SIDAreaA = GUID_NULLO
                                                                SIDSitoA = GUID_NULLO
                                                                SIDBuildingA = GUID_NULLO
                                                                SIDPianoA = GUID_NULLO
                                                            End If

                                                            .Close()
                                                        End With

                                                        ' A row is added only after both lookups succeed.
                                                        ' The method reads the location fields filled just
                                                        ' above, so its call must stay after them.
                                                        AggiungiRigaTabellaTrasferimenti()
                                                        ' Indice counts rows actually added and provides the
                                                        ' final count in the caption.
                                                        Indice += 1
                                                        If Not SwRichiestaChiusuraForm Then
                                                            ' Keeps Value within range when the list returns
                                                            ' more rows than the count predicted. For example,
                                                            ' with Maximum 250 the bar stays at 250 from the
                                                            ' 251st row on, while the caption time keeps
                                                            ' updating.
                                                            If Indice <= ProgressBarCaricamentoDati.Maximum Then
                                                                ProgressBarCaricamentoDati.Value = Indice
                                                                MinutiSecondiCaricamento = Strings.Right("00" & Stopwatch.Elapsed.Minutes, 2)
                                                                MinutiSecondiCaricamento += ":" & Strings.Right("00" & Stopwatch.Elapsed.Seconds, 2)
                                                                Me.Text = My.Resources.Elenco_trasferimenti_per_postazione & " - " & My.Resources.Caricamento_in_corso & " (" & MinutiSecondiCaricamento & ")"
                                                            End If
                                                        End If
                                                    Else
                                                        ' A failed destination lookup shows its message, and
                                                        ' the loop then ends because Errore is set.
                                                        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                    End If
                                                End If
                                            Else
                                                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                            End If
                                        End If
                                    Loop
                                Catch ex As Exception
                                    ' Catches anything thrown while reading records or adding
                                    ' rows, such as a null in a typed column. Rows added so far
                                    ' remain.
                                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try
                            End If
                            ' The main reader is closed even after an error, before both
                            ' connections are closed.
                            .Close()
                        End With
                    Else
                        MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
                ' Both connections are closed on every path that follows a successful open,
                ' including a close requested by the user.
                ConnessioneSQLServer.Close()
                ConnessioneSecondariaSQLServer.Close()
                ' The final caption, column sizing and hidden bar are skipped when the form is
                ' closing.
                If Not SwRichiestaChiusuraForm Then
                    GrigliaDatiVB.AutoResizeColumns()
                    Me.Text = TitoloFinestra & " (" & Indice & " " & My.Resources.Elementi.ToLower & ")"
                    ProgressBarCaricamentoDati.Visible = False
                End If
                Stopwatch.Stop()
            Else
                ' Runs when either open failed. Both connections are closed whether or not they
                ' opened, then the last open error is shown.
                ConnessioneSQLServer.Close()
                ConnessioneSecondariaSQLServer.Close()
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' Cleared here, so a later Aggiorna, column change or layout action can start a new
            ' load.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the grid's columns from the table, walking positions from PRIMA_COLONNA to
    ''' ULTIMA_COLONNA so the grid order follows the saved order. Empty positions are skipped.
    ''' Hidden columns are still added, with Visible False, so the column dialog can show them
    ''' later. Each column gets its index as Tag and its upper-cased name, which
    ''' AggiungiRigaTabellaTrasferimenti uses to find cells.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaTrasferimentiPostazione()
        GrigliaDatiVB.Columns.Clear()

        For Indice As IndiceColonnaTabellaTrasferimentiPostazione = TabellaTrasferimentiPostazione.PRIMA_COLONNA To TabellaTrasferimentiPostazione.ULTIMA_COLONNA
            If TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice) IsNot Nothing Then
                Select Case TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                    ' Location columns use DataGridViewImageAndTextColumn so each cell can carry
                    ' an icon and a text. AggiungiRigaTabellaTrasferimenti casts their cells to
                    ' DataGridViewImageAndTextCell, which relies on this column type.
                    Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_ORGANIZZAZIONE
                        ColonnaDescrizioneOrganizzazione = New DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneOrganizzazione.Tag = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneOrganizzazione.ValueType = "String".GetType
                        ' ORing Regular into the grid's own style keeps any style the grid font
                        ' already has; a bold grid font stays bold.
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneOrganizzazione.HeaderText = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneOrganizzazione.Name = UCase(TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneOrganizzazione.Visible = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ' NotSortable means a header click never reorders rows, so row order stays
                        ' as the list query returned it.
                        ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione)
                    Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_AREA_DA
                        ColonnaDescrizioneAreaDa = New DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneAreaDa.Tag = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneAreaDa.ValueType = "String".GetType
                        ColonnaDescrizioneAreaDa.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneAreaDa.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneAreaDa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneAreaDa.HeaderText = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneAreaDa.Name = UCase(TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneAreaDa.Visible = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneAreaDa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneAreaDa.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneAreaDa)
                    Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_SITO_DA
                        ColonnaDescrizioneSitoDa = New DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneSitoDa.Tag = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneSitoDa.ValueType = "String".GetType
                        ColonnaDescrizioneSitoDa.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneSitoDa.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSitoDa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSitoDa.HeaderText = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneSitoDa.Name = UCase(TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneSitoDa.Visible = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneSitoDa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneSitoDa.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSitoDa)
                    Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_BUILDING_DA
                        ColonnaDescrizioneBuildingDa = New DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneBuildingDa.Tag = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneBuildingDa.ValueType = "String".GetType
                        ColonnaDescrizioneBuildingDa.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneBuildingDa.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneBuildingDa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneBuildingDa.HeaderText = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneBuildingDa.Name = UCase(TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneBuildingDa.Visible = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneBuildingDa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneBuildingDa.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuildingDa)
                    Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_PIANO_DA
                        ColonnaDescrizionePianoDa = New DataGridViewImageAndTextColumn()
                        ColonnaDescrizionePianoDa.Tag = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizionePianoDa.ValueType = "String".GetType
                        ColonnaDescrizionePianoDa.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePianoDa.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePianoDa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePianoDa.HeaderText = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizionePianoDa.Name = UCase(TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizionePianoDa.Visible = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizionePianoDa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePianoDa.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePianoDa)
                    Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_ROOM_DA
                        ColonnaDescrizioneRoomDa = New DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneRoomDa.Tag = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneRoomDa.ValueType = "String".GetType
                        ColonnaDescrizioneRoomDa.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneRoomDa.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneRoomDa.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneRoomDa.HeaderText = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneRoomDa.Name = UCase(TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneRoomDa.Visible = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneRoomDa.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneRoomDa.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoomDa)

                    Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_AREA_A
                        ColonnaDescrizioneAreaA = New DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneAreaA.Tag = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneAreaA.ValueType = "String".GetType
                        ColonnaDescrizioneAreaA.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneAreaA.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneAreaA.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneAreaA.HeaderText = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneAreaA.Name = UCase(TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneAreaA.Visible = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneAreaA.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneAreaA.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneAreaA)
                    Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_SITO_A
                        ColonnaDescrizioneSitoA = New DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneSitoA.Tag = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneSitoA.ValueType = "String".GetType
                        ColonnaDescrizioneSitoA.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneSitoA.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneSitoA.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneSitoA.HeaderText = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneSitoA.Name = UCase(TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneSitoA.Visible = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneSitoA.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneSitoA.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSitoA)
                    Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_BUILDING_A
                        ColonnaDescrizioneBuildingA = New DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneBuildingA.Tag = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneBuildingA.ValueType = "String".GetType
                        ColonnaDescrizioneBuildingA.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneBuildingA.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneBuildingA.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneBuildingA.HeaderText = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneBuildingA.Name = UCase(TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneBuildingA.Visible = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneBuildingA.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneBuildingA.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuildingA)
                    Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_PIANO_A
                        ColonnaDescrizionePianoA = New DataGridViewImageAndTextColumn()
                        ColonnaDescrizionePianoA.Tag = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizionePianoA.ValueType = "String".GetType
                        ColonnaDescrizionePianoA.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizionePianoA.DefaultCellStyle.Format = ""
                        ColonnaDescrizionePianoA.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizionePianoA.HeaderText = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizionePianoA.Name = UCase(TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizionePianoA.Visible = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizionePianoA.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizionePianoA.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizionePianoA)

                    Case IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_ROOM_A
                        ColonnaDescrizioneRoomA = New DataGridViewImageAndTextColumn()
                        ColonnaDescrizioneRoomA.Tag = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDescrizioneRoomA.ValueType = "String".GetType
                        ColonnaDescrizioneRoomA.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaDescrizioneRoomA.DefaultCellStyle.Format = ""
                        ColonnaDescrizioneRoomA.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDescrizioneRoomA.HeaderText = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDescrizioneRoomA.Name = UCase(TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDescrizioneRoomA.Visible = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDescrizioneRoomA.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDescrizioneRoomA.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoomA)

                    ' The reason, login and date columns are plain text box columns; their cells
                    ' receive values directly.
                    Case IndiceColonnaTabellaTrasferimentiPostazione.CAUSALE_TRASFERIMENTO
                        ColonnaCausaleTrasferimento = New DataGridViewTextBoxColumn
                        ColonnaCausaleTrasferimento.Tag = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaCausaleTrasferimento.ValueType = "String".GetType
                        ColonnaCausaleTrasferimento.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaCausaleTrasferimento.DefaultCellStyle.Format = ""
                        ColonnaCausaleTrasferimento.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaCausaleTrasferimento.HeaderText = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaCausaleTrasferimento.Name = UCase(TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaCausaleTrasferimento.Visible = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaCausaleTrasferimento.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaCausaleTrasferimento.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaCausaleTrasferimento)

                    Case IndiceColonnaTabellaTrasferimentiPostazione.LOGIN_OPERATORE_MODIFICA
                        ColonnaLoginOperatoreModifica = New DataGridViewTextBoxColumn
                        ColonnaLoginOperatoreModifica.Tag = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaLoginOperatoreModifica.ValueType = "String".GetType
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Format = ""
                        ColonnaLoginOperatoreModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaLoginOperatoreModifica.HeaderText = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaLoginOperatoreModifica.Name = UCase(TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaLoginOperatoreModifica.Visible = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaLoginOperatoreModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaLoginOperatoreModifica.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreModifica)

                    Case IndiceColonnaTabellaTrasferimentiPostazione.DATA_MODIFICA
                        ColonnaDataModifica = New DataGridViewTextBoxColumn
                        ColonnaDataModifica.Tag = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IndiceColonna
                        ColonnaDataModifica.ValueType = "String".GetType
                        ColonnaDataModifica.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        ' The display format comes from ChiaviRegistro_public.FormatoDataOraBreve
                        ' and applies to the DateTime values written into these cells.
                        ColonnaDataModifica.DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                        ColonnaDataModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ColonnaDataModifica.HeaderText = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).IntestazioneColonna
                        ColonnaDataModifica.Name = UCase(TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).NomeColonna)
                        ColonnaDataModifica.Visible = TabellaTrasferimentiPostazione.ColonnaPerOrdine(Indice).SwMostraColonna
                        ColonnaDataModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        ColonnaDataModifica.SortMode = DataGridViewColumnSortMode.NotSortable
                        GrigliaDatiVB.Columns.Add(ColonnaDataModifica)
                End Select
            End If
        Next
    End Sub
    ''' <summary>
    ''' Appends one grid row from the per-row fields and does nothing once the form is closing. Only
    ''' visible columns are filled. Each location cell either shows an entrance or exit marker, when
    ''' the area equals GUID_SISTEMA, or a name looked up through FunzioniTabelle. A successful
    ''' lookup is drawn in black with the transfer icon; a failed one in red with the forbidden icon
    ''' and whatever text the lookup left in Stringa.
    ''' </summary>
    Public Sub AggiungiRigaTabellaTrasferimenti()
        Dim CellaTestoEImmagine As DataGridViewImageAndTextCell
        Dim IndiceRiga As Integer
        ' A fresh Icone per row, shadowing the form-level Icone field.
        Dim Icone As New Icone
        Dim Stringa As String = ""

        If Not SwRichiestaChiusuraForm Then
            ' Rows.Add returns the new row's index, and every cell below is addressed through it.
            IndiceRiga = GrigliaDatiVB.Rows.Add
            ' The Tag keeps the record's identifiers for the CellMouseDown and Trova handlers,
            ' which read SIDAreaDa and SIDAreaA and the room chains back from it.
            GrigliaDatiVB.Rows(IndiceRiga).Tag = New OggettoTrasferimentoPostazione(SIDOrganizzazione, _
                                                                                    SIDPostazione, _
                                                                                    SIDAreaDa, _
                                                                                    SIDSitoDa, _
                                                                                    SIDBuildingDa, _
                                                                                    SIDPianoDa, _
                                                                                    SIDRoomDa, _
                                                                                    SIDAreaA, _
                                                                                    SIDSitoA, _
                                                                                    SIDBuildingA, _
                                                                                    SIDPianoA, _
                                                                                    SIDRoomA, _
                                                                                    DataModifica _
                                                                                   )
            'ColonnaDescrizioneOrganizzazione
            If TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then
                ' The cell is found by the upper-cased column name set in the header, so the name
                ' rule there and here must stay the same.
                CellaTestoEImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, IndiceRiga)
                Stringa = ""
                ' Unlike the location columns, the organisation cell has no GUID_SISTEMA branch
                ' and always goes through the lookup.
                If FunzioniTabelle.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione) Then
                    CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ORGANIZZAZIONE)
                    CellaTestoEImmagine.Style.ForeColor = Color.Black
                Else
                    CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    CellaTestoEImmagine.Style.ForeColor = Color.Red
                End If
                CellaTestoEImmagine.Testo = Stringa
            End If
            'ColonnaDescrizioneAreaDa
            If TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_AREA_DA).SwMostraColonna Then
                CellaTestoEImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_AREA_DA).NomeColonna)).Index, IndiceRiga)
                ' Area GUID_SISTEMA marks a record with no real source location. Every source cell
                ' then shows a marker instead of a name: bold green Ingresso when the source room
                ' is GUID_ROOM_INGRESSO, otherwise bold red Uscita.
                If SIDAreaDa <> GUID_SISTEMA Then
                    Stringa = ""
                    If FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDAreaDa) Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TRASFERIMENTI_AREA_DA)
                        CellaTestoEImmagine.Style.ForeColor = Color.Black
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_AREA_VIETATA)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                    CellaTestoEImmagine.Testo = Stringa
                    ' The font is set on every cell explicitly, so regular lookups and the bold
                    ' markers each get their own style.
                    CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If SIDRoomDa = GUID_ROOM_INGRESSO Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_INGRESSO)
                        CellaTestoEImmagine.Testo = My.Resources.Ingresso
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_USCITA)
                        CellaTestoEImmagine.Testo = My.Resources.Uscita
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                End If
            End If
            'ColonnaDescrizioneSitoDa
            If TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_SITO_DA).SwMostraColonna Then
                ' Every source column tests SIDAreaDa rather than its own level, and each lookup
                ' receives the chain down to its level: Sito gets organisation, area and sito;
                ' Building adds building; and so on.
                CellaTestoEImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_SITO_DA).NomeColonna)).Index, IndiceRiga)
                If SIDAreaDa <> GUID_SISTEMA Then
                    Stringa = ""
                    If FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDAreaDa, SIDSitoDa) Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TRASFERIMENTI_SITO_DA)
                        CellaTestoEImmagine.Style.ForeColor = Color.Black
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SITO_VIETATO)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                    CellaTestoEImmagine.Testo = Stringa
                    CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If SIDRoomDa = GUID_ROOM_INGRESSO Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_INGRESSO)
                        CellaTestoEImmagine.Testo = My.Resources.Ingresso
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_USCITA)
                        CellaTestoEImmagine.Testo = My.Resources.Uscita
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                End If
            End If
            'ColonnaDescrizioneBuildingDa
            If TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_BUILDING_DA).SwMostraColonna Then
                CellaTestoEImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_BUILDING_DA).NomeColonna)).Index, IndiceRiga)
                If SIDAreaDa <> GUID_SISTEMA Then
                    Stringa = ""
                    If FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDAreaDa, SIDSitoDa, SIDBuildingDa) Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TRASFERIMENTI_BUILDING_DA)
                        CellaTestoEImmagine.Style.ForeColor = Color.Black
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_BUILDING_VIETATO)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                    CellaTestoEImmagine.Testo = Stringa
                    CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If SIDRoomDa = GUID_ROOM_INGRESSO Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_INGRESSO)
                        CellaTestoEImmagine.Testo = My.Resources.Ingresso
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_USCITA)
                        CellaTestoEImmagine.Testo = My.Resources.Uscita
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                End If
            End If
            'ColonnaDescrizionePianoDa
            If TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_PIANO_DA).SwMostraColonna Then
                CellaTestoEImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_PIANO_DA).NomeColonna)).Index, IndiceRiga)
                If SIDAreaDa <> GUID_SISTEMA Then
                    Stringa = ""
                    If FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa) Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TRASFERIMENTI_PIANO_DA)
                        CellaTestoEImmagine.Style.ForeColor = Color.Black
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PIANO_VIETATO)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                    CellaTestoEImmagine.Testo = Stringa
                    CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If SIDRoomDa = GUID_ROOM_INGRESSO Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_INGRESSO)
                        CellaTestoEImmagine.Testo = My.Resources.Ingresso
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_USCITA)
                        CellaTestoEImmagine.Testo = My.Resources.Uscita
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                End If
            End If
            'ColonnaDescrizioneRoomDa
            If TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_ROOM_DA).SwMostraColonna Then
                CellaTestoEImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_ROOM_DA).NomeColonna)).Index, IndiceRiga)
                If SIDAreaDa <> GUID_SISTEMA Then
                    Stringa = ""
                    ' The room lookup receives the full chain from organisation down to room, as
                    ' filled by the Rooms query for the source room.
                    If FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa, SIDRoomDa) Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TRASFERIMENTI_ROOM_DA)
                        CellaTestoEImmagine.Style.ForeColor = Color.Black
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ROOM_VIETATA)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                    CellaTestoEImmagine.Testo = Stringa
                    CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If SIDRoomDa = GUID_ROOM_INGRESSO Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_INGRESSO)
                        CellaTestoEImmagine.Testo = My.Resources.Ingresso
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_USCITA)
                        CellaTestoEImmagine.Testo = My.Resources.Uscita
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If

                End If
            End If

            'ColonnaDescrizioneAreaA
            If TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_AREA_A).SwMostraColonna Then
                ' The destination columns mirror the source ones, testing SIDAreaA and choosing
                ' the marker by SIDRoomA.
                CellaTestoEImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_AREA_A).NomeColonna)).Index, IndiceRiga)
                If SIDAreaA <> GUID_SISTEMA Then
                    Stringa = ""
                    If FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDAreaA) Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TRASFERIMENTI_AREA_A)
                        CellaTestoEImmagine.Style.ForeColor = Color.Black
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_AREA_VIETATA)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                    CellaTestoEImmagine.Testo = Stringa
                    CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If SIDRoomA = GUID_ROOM_INGRESSO Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_INGRESSO)
                        CellaTestoEImmagine.Testo = My.Resources.Ingresso
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_USCITA)
                        CellaTestoEImmagine.Testo = My.Resources.Uscita
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If

                End If
            End If
            'ColonnaDescrizioneSitoA
            If TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_SITO_A).SwMostraColonna Then
                CellaTestoEImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_SITO_A).NomeColonna)).Index, IndiceRiga)
                If SIDAreaA <> GUID_SISTEMA Then
                    Stringa = ""
                    If FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDAreaA, SIDSitoA) Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TRASFERIMENTI_SITO_A)
                        CellaTestoEImmagine.Style.ForeColor = Color.Black
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SITO_VIETATO)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                    CellaTestoEImmagine.Testo = Stringa
                    CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If SIDRoomA = GUID_ROOM_INGRESSO Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_INGRESSO)
                        CellaTestoEImmagine.Testo = My.Resources.Ingresso
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_USCITA)
                        CellaTestoEImmagine.Testo = My.Resources.Uscita
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                End If
            End If
            'ColonnaDescrizioneBuildingA
            If TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_BUILDING_A).SwMostraColonna Then
                CellaTestoEImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_BUILDING_A).NomeColonna)).Index, IndiceRiga)
                If SIDAreaA <> GUID_SISTEMA Then
                    Stringa = ""
                    If FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDAreaA, SIDSitoA, SIDBuildingA) Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TRASFERIMENTI_BUILDING_A)
                        CellaTestoEImmagine.Style.ForeColor = Color.Black
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_BUILDING_VIETATO)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                    CellaTestoEImmagine.Testo = Stringa
                    CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If SIDRoomA = GUID_ROOM_INGRESSO Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_INGRESSO)
                        CellaTestoEImmagine.Testo = My.Resources.Ingresso
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_USCITA)
                        CellaTestoEImmagine.Testo = My.Resources.Uscita
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                End If
            End If
            'ColonnaDescrizionePianoA
            If TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_PIANO_A).SwMostraColonna Then
                CellaTestoEImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_PIANO_A).NomeColonna)).Index, IndiceRiga)
                If SIDAreaA <> GUID_SISTEMA Then
                    Stringa = ""
                    If FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA) Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TRASFERIMENTI_PIANO_A)
                        CellaTestoEImmagine.Style.ForeColor = Color.Black
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PIANO_VIETATO)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                    CellaTestoEImmagine.Testo = Stringa
                    CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If SIDRoomA = GUID_ROOM_INGRESSO Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_INGRESSO)
                        CellaTestoEImmagine.Testo = My.Resources.Ingresso
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_USCITA)
                        CellaTestoEImmagine.Testo = My.Resources.Uscita
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            'ColonnaDescrizioneRoomA
            If TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_ROOM_A).SwMostraColonna Then
                CellaTestoEImmagine = GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DESCRIZIONE_ROOM_A).NomeColonna)).Index, IndiceRiga)
                If SIDAreaA <> GUID_SISTEMA Then
                    Stringa = ""
                    If FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, Stringa, SIDOrganizzazione, SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA) Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_TRASFERIMENTI_ROOM_A)
                        CellaTestoEImmagine.Style.ForeColor = Color.Black
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ROOM_VIETATA)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                    CellaTestoEImmagine.Testo = Stringa
                    CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                Else
                    If SIDRoomA = GUID_ROOM_INGRESSO Then
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_INGRESSO)
                        CellaTestoEImmagine.Testo = My.Resources.Ingresso
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Green
                    Else
                        CellaTestoEImmagine.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_USCITA)
                        CellaTestoEImmagine.Testo = My.Resources.Uscita
                        CellaTestoEImmagine.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                        CellaTestoEImmagine.Style.ForeColor = Color.Red
                    End If
                End If
            End If

            'ColonnaCausaleTrasferimento
            If TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.CAUSALE_TRASFERIMENTO).SwMostraColonna Then
                ' Text columns take the value straight into the cell, with no icon or colour.
                GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.CAUSALE_TRASFERIMENTO).NomeColonna)).Index, IndiceRiga).Value = CausaleTrasferimento
            End If
            'ColonnaLoginOperatoreModifica
            If TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then
                GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, IndiceRiga).Value = LoginOperatoreModifica
            End If
            'ColonnaDataModifica
            If TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DATA_MODIFICA).SwMostraColonna Then
                ' A date equal to DATA_DUMMY leaves the cell empty rather than showing that value.
                If DataModifica <> DATA_DUMMY Then
                    GrigliaDatiVB(GrigliaDatiVB.Columns(UCase(TabellaTrasferimentiPostazione.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazione.DATA_MODIFICA).NomeColonna)).Index, IndiceRiga).Value = DataModifica
                End If
            End If
            ' Resizes columns only while the new row lies within the visible window. For example,
            ' with the first displayed row at 0 and 20 rows displayed, rows 0 to 20 trigger a
            ' resize and later rows do not; the loader resizes once more when it finishes.
            If IndiceRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                GrigliaDatiVB.AutoResizeColumns()
            End If
        End If
    End Sub
    ''' <summary>
    ''' A click on the grid that is not over one of its child controls disables the Trova items,
    ''' because no row is selected by it. Refresh, columns and layout items stay enabled.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        If Me.GrigliaDatiVB.GetChildAtPoint(New Point(e.X, e.Y)) Is Nothing Then
            MenuStripTrasferimentiPostazioneTrova.Enabled = False
            MenuStripTrasferimentiPostazioneTrovaRoomProvenienza.Enabled = False
            MenuStripTrasferimentiPostazioneTrovaRoomDestinazione.Enabled = False

            MenuStripTrasferimentiPostazioneAggiorna.Enabled = True
            MenuStripTrasferimentiPostazioneColonne.Enabled = True

            MenuStripTrasferimentiPostazioneLayout.Enabled = True
            MenuStripTrasferimentiPostazioneLayoutSalva.Enabled = True
            MenuStripTrasferimentiPostazioneLayoutApplica.Enabled = True
            MenuStripTrasferimentiPostazioneLayoutElimina.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Brings this MDI child to the front and selects the clicked row. A row index below 0, as on a
    ''' column header, disables Trova. On a real row, each room finder is disabled when its area is
    ''' GUID_SISTEMA, since such rows show an entrance or exit marker rather than a location.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        Me.Select()
        If e.RowIndex >= 0 Then
            Me.GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            ' The Tag was set by AggiungiRigaTabellaTrasferimenti, so every row added by the
            ' loader carries this object.
            Dim TrasferimentoPostazione As OggettoTrasferimentoPostazione = Me.GrigliaDatiVB.Rows(e.RowIndex).Tag

            MenuStripTrasferimentiPostazioneTrova.Enabled = True
            If TrasferimentoPostazione.SIDAreaDa = GUID_SISTEMA Then
                MenuStripTrasferimentiPostazioneTrovaRoomProvenienza.Enabled = False
            Else
                MenuStripTrasferimentiPostazioneTrovaRoomProvenienza.Enabled = True
            End If
            If TrasferimentoPostazione.SIDAreaA = GUID_SISTEMA Then
                MenuStripTrasferimentiPostazioneTrovaRoomDestinazione.Enabled = False
            Else
                MenuStripTrasferimentiPostazioneTrovaRoomDestinazione.Enabled = True
            End If

            MenuStripTrasferimentiPostazioneAggiorna.Enabled = True
            MenuStripTrasferimentiPostazioneColonne.Enabled = True

            MenuStripTrasferimentiPostazioneLayout.Enabled = True
            MenuStripTrasferimentiPostazioneLayoutSalva.Enabled = True
            MenuStripTrasferimentiPostazioneLayoutApplica.Enabled = True
            MenuStripTrasferimentiPostazioneLayoutElimina.Enabled = True
        Else
            MenuStripTrasferimentiPostazioneTrova.Enabled = False
            MenuStripTrasferimentiPostazioneTrovaRoomProvenienza.Enabled = False
            MenuStripTrasferimentiPostazioneTrovaRoomDestinazione.Enabled = False

            MenuStripTrasferimentiPostazioneAggiorna.Enabled = True
            MenuStripTrasferimentiPostazioneColonne.Enabled = True

            MenuStripTrasferimentiPostazioneLayout.Enabled = True
            MenuStripTrasferimentiPostazioneLayoutSalva.Enabled = True
            MenuStripTrasferimentiPostazioneLayoutApplica.Enabled = True
            MenuStripTrasferimentiPostazioneLayoutElimina.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Each time a column is dragged, every column's current DisplayIndex is copied back into the
    ''' table by name and written as the default column order, with no layout name given.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

        For Indice As Integer = 0 To Me.GrigliaDatiVB.Columns.Count - 1
            TabellaTrasferimentiPostazione.ImpostaOrdineColonnaPerNome(Me.GrigliaDatiVB.Columns(Indice).Name, Me.GrigliaDatiVB.Columns(Indice).DisplayIndex)
        Next
        TabellaTrasferimentiPostazione.ScriviChiaveOrdineColonne()
    End Sub
    ''' <summary>
    ''' Refreshes the layout submenus each time the context menu opens, so layouts saved or deleted
    ''' since the last opening appear.
    ''' </summary>
    Private Sub ContextMenuStripTrasferimentiPostazione_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripTrasferimentiPostazione.Opening
        Me.CaricaSottomenùLayouts()
    End Sub
    ''' <summary>
    ''' Fills the Applica and Elimina submenus with one item per subkey under the layouts key,
    ''' clearing old items first. Both submenus are disabled when the key is missing or has no
    ''' subkeys.
    ''' </summary>
    Public Overrides Sub CaricaSottomenùLayouts()
        Dim LayoutKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CHIAVE_SOTTOMENU_LAYOUTS, True)
        If Not LayoutKey Is Nothing Then
            Dim ArrayLayouts() As String = LayoutKey.GetSubKeyNames
            If ArrayLayouts.Length > 0 Then
                'abilita le voci di menu per applicazione e cancellazione
                MenuStripTrasferimentiPostazioneLayoutApplica.Enabled = True
                MenuStripTrasferimentiPostazioneLayoutElimina.Enabled = True
                'aggiunge le voci al sottomenu di applicazione
                MenuStripTrasferimentiPostazioneLayoutApplica.DropDownItems.Clear()
                For Each SottoVoce As String In ArrayLayouts
                    ' The item text is the subkey name. MenuLayoutApplica_Click and
                    ' MenuLayoutElimina_Click read it back from sender.text as the layout to act
                    ' on.
                    AddHandler CType(MenuStripTrasferimentiPostazioneLayoutApplica.DropDownItems.Add(SottoVoce), ToolStripMenuItem).Click, AddressOf MenuLayoutApplica_Click
                Next
                'aggiunge le voci al sottomenu di eliminazione
                MenuStripTrasferimentiPostazioneLayoutElimina.DropDownItems.Clear()
                For Each SottoVoce As String In ArrayLayouts
                    AddHandler CType(MenuStripTrasferimentiPostazioneLayoutElimina.DropDownItems.Add(SottoVoce), ToolStripMenuItem).Click, AddressOf MenuLayoutElimina_Click
                Next
            Else
                'disabilita le voci di menu per applicazione e cancellazione
                MenuStripTrasferimentiPostazioneLayoutApplica.Enabled = False
                MenuStripTrasferimentiPostazioneLayoutElimina.Enabled = False
            End If
            ' The registry key is closed once the names have been read.
            LayoutKey.Close()
        Else
            'disabilita le voci di menu per applicazione e cancellazione
            MenuStripTrasferimentiPostazioneLayoutApplica.Enabled = False
            MenuStripTrasferimentiPostazioneLayoutElimina.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Asks for a layout name and confirms before overwriting an existing layout. It then writes
    ''' both the visibility and the order keys under that name. The new name appears in the submenus
    ''' the next time the context menu opens.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioneLayoutsSalva_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiPostazioneLayoutSalva.Click
        Dim FormInserimentoNomeLayout As New FormInserimentoNomeLayout
        Dim NomeLayout As String = ""
        If FormInserimentoNomeLayout.ShowDialogConDati(NomeLayout) = Windows.Forms.DialogResult.OK Then
            Dim Risposta As Windows.Forms.DialogResult
            If Me.TabellaTrasferimentiPostazione.LayoutGiàPresente(NomeLayout) Then
                Risposta = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
            Else
                Risposta = Windows.Forms.DialogResult.Yes
            End If
            If Risposta = Windows.Forms.DialogResult.Yes Then
                Me.TabellaTrasferimentiPostazione.ScriviChiaveMostraColonne(NomeLayout)
                Me.TabellaTrasferimentiPostazione.ScriviChiaveOrdineColonne(NomeLayout)
                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loads the named layout into the table, rebuilds the columns and reloads. If a load is
    ''' already running, the layout is not applied and the reload is refused.
    ''' </summary>
    Public Sub MenuLayoutApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Late-bound read of the clicked item's text, which CaricaSottomenùLayouts set to the
        ' layout's subkey name.
        Dim NomeLayout As String = sender.text
        If MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
                Me.TabellaTrasferimentiPostazione.LeggiChiaveMostraColonne(NomeLayout)
                Me.TabellaTrasferimentiPostazione.LeggiChiaveOrdineColonne(NomeLayout)

                AggiungiTestataTabellaTrasferimentiPostazione()
            End If
            CaricaTabellaTrasferimentiPostazioneAsincrona()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the chosen layout's whole subtree under the layouts key, reports success and
    ''' rebuilds the submenus.
    ''' </summary>
    Public Sub MenuLayoutElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim LayoutKey As RegistryKey
        Dim NomeLayout As String = sender.text
        Dim Errore As Boolean = False
        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            LayoutKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(CHIAVE_SOTTOMENU_LAYOUTS, True)
            If Not LayoutKey Is Nothing Then
                Try
                    ' DeleteSubKeyTree throws when the subkey is missing. The message is shown,
                    ' and the success message and refresh are skipped.
                    LayoutKey.DeleteSubKeyTree(NomeLayout)
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                LayoutKey.Close()
            End If
            If Not Errore Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Me.CaricaSottomenùLayouts()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows the selected record's source room in the structure tree. It opens the structure window
    ''' if it is hidden, then checks that a root node exists for this form's server and database
    ''' before calling MostraRoom with the source chain.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioneTrovaRoomProvenienza_Click(ByVal sender As Object, e As System.EventArgs) Handles MenuStripTrasferimentiPostazioneTrovaRoomProvenienza.Click
        Dim NodoTrovato As Boolean = False
        Dim NodoServer As TreeNode
        ' Relies on a selected row, which CellMouseDown sets before this item is enabled.
        Dim TrasferimentoPostazione As OggettoTrasferimentoPostazione = Me.GrigliaDatiVB.SelectedRows(0).Tag

        ' An empty tree makes Nodes(0) throw, which leaves NodoServer as Nothing and leads to the
        ' no-connection message below.
        Try
            NodoServer = PuntatoreAsset.Albero.Nodes(0)
        Catch ex As Exception
            NodoServer = Nothing
        End Try

        If Not FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        PuntatoreAsset.Focus()
        'Se la finestra struttura è nascosta
        If NodoServer Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Exit Sub
        End If

        ' NodoServer is reused as the loop variable. The server and database names in each root
        ' node's Tag are compared case-insensitively through UCase.
        For Each NodoServer In PuntatoreAsset.Albero.Nodes
            If UCase(NodoServer.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(NodoServer.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                NodoTrovato = True
            End If
        Next

        If NodoTrovato = True Then
            ' The wait cursor is set on the MDI parent for the duration of MostraRoom.
            Me.MdiParent.Cursor = Cursors.WaitCursor
            PuntatoreAsset.MostraRoom(NomeServer_internal, NomeDataBase_internal, TrasferimentoPostazione.SIDOrganizzazione, TrasferimentoPostazione.SIDAreaDa, TrasferimentoPostazione.SIDSitoDa, TrasferimentoPostazione.SIDBuildingDa, TrasferimentoPostazione.SIDPianoDa, TrasferimentoPostazione.SIDRoomDa)
            Me.MdiParent.Cursor = Cursors.Default
        Else
            MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub
    ''' <summary>
    ''' Same steps as the source handler, but MostraRoom receives the destination chain from the
    ''' row's Tag.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioneTrovaRoomDestinazione_Click(ByVal sender As Object, e As System.EventArgs) Handles MenuStripTrasferimentiPostazioneTrovaRoomDestinazione.Click
        Dim NodoTrovato As Boolean = False
        Dim NodoServer As TreeNode
        Dim TrasferimentoPostazione As OggettoTrasferimentoPostazione = Me.GrigliaDatiVB.SelectedRows(0).Tag

        Try
            NodoServer = PuntatoreAsset.Albero.Nodes(0)
        Catch ex As Exception
            NodoServer = Nothing
        End Try

        If Not FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        PuntatoreAsset.Focus()
        'Se la finestra struttura è nascosta
        If NodoServer Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Exit Sub
        End If

        For Each NodoServer In PuntatoreAsset.Albero.Nodes
            If UCase(NodoServer.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(NodoServer.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                NodoTrovato = True
            End If
        Next

        If NodoTrovato = True Then
            Me.MdiParent.Cursor = Cursors.WaitCursor
            PuntatoreAsset.MostraRoom(NomeServer_internal, NomeDataBase_internal, TrasferimentoPostazione.SIDOrganizzazione, TrasferimentoPostazione.SIDAreaA, TrasferimentoPostazione.SIDSitoA, TrasferimentoPostazione.SIDBuildingA, TrasferimentoPostazione.SIDPianoA, TrasferimentoPostazione.SIDRoomA)
            Me.MdiParent.Cursor = Cursors.Default
        Else
            MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub
    ''' <summary>
    ''' Reloads with the stored query. While a load is running, the loader refuses and shows the
    ''' busy message.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioneAggiorna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiPostazioneAggiorna.Click
        CaricaTabellaTrasferimentiPostazioneAsincrona()
    End Sub
    ''' <summary>
    ''' The dialog edits the grid columns' Visible flags directly. They are copied back into the
    ''' table by column name and saved as the default. A reload follows because
    ''' AggiungiRigaTabellaTrasferimenti leaves hidden columns empty, so newly shown columns need
    ''' new data.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioneColonneGestisci_Click(ByVal sender As Object, e As System.EventArgs) Handles MenuStripTrasferimentiPostazioneColonneGestisci.Click
        Dim FormElencoGestioneColonne As New FormElencoGestioneColonne
        If FormElencoGestioneColonne.ShowDialogConDati(ConfigurazioneLanleRix, TipoQuerySQL_internal, GrigliaDatiVB) Then
            For Indice As Integer = 0 To GrigliaDatiVB.Columns.Count - 1
                TabellaTrasferimentiPostazione.ColonnaPerNome(GrigliaDatiVB.Columns(Indice).Name).SwMostraColonna = GrigliaDatiVB.Columns(Indice).Visible
            Next
            TabellaTrasferimentiPostazione.ScriviChiaveMostraColonne()
            CaricaTabellaTrasferimentiPostazioneAsincrona()
        End If
    End Sub
    ''' <summary>
    ''' Same steps as MenuStripTrasferimentiPostazioneColonneGestisci_Click: open the column dialog,
    ''' copy visibility back, save and reload.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioneColonneNascondi_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim FormElencoGestioneColonne As New FormElencoGestioneColonne
        If FormElencoGestioneColonne.ShowDialogConDati(ConfigurazioneLanleRix, TipoQuerySQL_internal, GrigliaDatiVB) Then
            For Indice As Integer = 0 To GrigliaDatiVB.Columns.Count - 1
                TabellaTrasferimentiPostazione.ColonnaPerNome(GrigliaDatiVB.Columns(Indice).Name).SwMostraColonna = GrigliaDatiVB.Columns(Indice).Visible
            Next
            TabellaTrasferimentiPostazione.ScriviChiaveMostraColonne()
            CaricaTabellaTrasferimentiPostazioneAsincrona()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Localises the captions when the form first loads.
    ''' </summary>
    Private Sub FormElencoTrasferimentiPostazioneEreditato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Sets localised texts for the caption and every context menu item. The caption is later
    ''' replaced by the loader's loading and final captions.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_trasferimenti_per_oggetto

        Me.MenuStripTrasferimentiPostazioneTrova.Text = My.Resources.Trova
        Me.MenuStripTrasferimentiPostazioneTrovaRoomProvenienza.Text = My.Resources.Room_provenienza
        Me.MenuStripTrasferimentiPostazioneTrovaRoomDestinazione.Text = My.Resources.Room_destinazione
        Me.MenuStripTrasferimentiPostazioneAggiorna.Text = My.Resources.Aggiorna
        Me.MenuStripTrasferimentiPostazioneColonne.Text = My.Resources.Colonne
        Me.MenuStripTrasferimentiPostazioneColonneGestisci.Text = My.Resources.Gestisci
        Me.MenuStripTrasferimentiPostazioneLayout.Text = My.Resources.Layout
        Me.MenuStripTrasferimentiPostazioneLayoutSalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripTrasferimentiPostazioneLayoutApplica.Text = My.Resources.Applica_layout
        Me.MenuStripTrasferimentiPostazioneLayoutElimina.Text = My.Resources.Elimina_layout
    End Sub
#End Region
End Class
