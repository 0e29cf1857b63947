' Shows the object permissions that one database principal holds on the user tables, views, stored
' procedures and functions of a SQL Server database, lets the user change them in a grid, and
' writes them back. CaricaDati must run first, because it stores the server, database and timeout
' and creates the stored-procedure helper that every later call uses. CaricaTabellaDiritti then
' picks a loader by server version. That loader rebuilds the grid columns, adds one row per object
' with default states, and marks in the cells the rights it reads from the server. Each right cell
' keeps its state as a string in its Tag (NULL, GRANT, GRANT_WGO, DENY or IMPOSSIBILE), and those
' Tags are what mouse clicks change and what ImpostaDiritti turns into grant, deny or revoke
' statements.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware.Icone
Imports System.Text
Imports System.Windows.Forms
Imports LanleRix.Registry

''' <summary>
''' An instance works on one connection target and one principal at a time: the first CaricaDati
''' fixes the server and database for good, while each call to CaricaDati replaces the principal and
''' its type.
''' </summary>
Public Class PermessiOggettoDatabase

    ''' <summary>
    ''' Set by the first InizializzaControllo, so later CaricaDati calls keep the server, database,
    ''' timeout and helper created on that first call even when they pass other values.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private NomeOggetto_internal As String
    ''' <summary>
    ''' Only chooses the caption shown in LabelTipoOggetto2; the queries and statements treat every
    ''' principal type in the same way.
    ''' </summary>
    Private TipoOggetto_internal As TipoOggettoDatabase

    ''' <summary>
    ''' These column objects are rebuilt by AggiungiTestataTabellaDiritti on each load. The rest of
    ''' the class finds columns by their Name strings, not through these fields.
    ''' </summary>
    Private ColonnaNomeOggetto As DataGridViewColumn
    Private ColonnaTipoOggetto As DataGridViewColumn

    ''' <summary>
    ''' One image column per right, in the fixed order used by the header; each cell of these
    ''' columns carries its state string in its Tag.
    ''' </summary>
    Private ColonnaDirittoAlter As DataGridViewColumn
    Private ColonnaDirittoControl As DataGridViewColumn
    Private ColonnaDirittoDelete As DataGridViewColumn
    Private ColonnaDirittoExecute As DataGridViewColumn
    Private ColonnaDirittoInsert As DataGridViewColumn
    Private ColonnaDirittoReferences As DataGridViewColumn
    Private ColonnaDirittoSelect As DataGridViewColumn
    Private ColonnaDirittoTakeOwnership As DataGridViewColumn
    Private ColonnaDirittoUpdate As DataGridViewColumn
    Private ColonnaDirittoViewDefinition As DataGridViewColumn

    ''' <summary>
    ''' Name and short type code of the object being added. A loader sets both for each sys.objects
    ''' row before it calls ScriviRigaTabellaDiritti, which reads them instead of taking parameters,
    ''' so they must be set before that call. The permission pass then reuses the name field for the
    ''' row it is checking.
    ''' </summary>
    Private NomeTabellaSPFunzioneView As String
    Private TipoTabellaSPFunzioneView As String

    Private TipoDirittoAlter As TipoDirittoDatabase
    Private TipoDirittoControl As TipoDirittoDatabase
    Private TipoDirittoDelete As TipoDirittoDatabase
    Private TipoDirittoExecute As TipoDirittoDatabase
    Private TipoDirittoInsert As TipoDirittoDatabase
    Private TipoDirittoReferences As TipoDirittoDatabase
    Private TipoDirittoSelect As TipoDirittoDatabase
    Private TipoDirittoTakeOwnership As TipoDirittoDatabase
    Private TipoDirittoUpdate As TipoDirittoDatabase
    Private TipoDirittoViewDefinition As TipoDirittoDatabase

    Private HelpRoleMemberDBRole As String
    Private HelpRoleMemberMemberName As String
    Private HelpRoleMemberMemberSID() As Byte
    Private HelpRoleMemberMemberSIDStringa As String
    Private HelpRoleMemberTipoMembro As String

    Public Event DatiModificati()

    ''' <summary>
    ''' Lets only the first paint of the permissions tab resize the grid.
    ''' </summary>
    Private SwPrimaVoltaVisualizzaTabPermessi As Boolean = False
    ''' <summary>
    ''' True while CaricaTabellaDiritti runs; a host reads it through ListaInCaricamento to tell
    ''' whether a load is in progress.
    ''' </summary>
    Private SwListaInCaricamento As Boolean = False
    ''' <summary>
    ''' Set by InterrompiCaricamentoDati and cleared at the start of each loader. The read loops
    ''' check it on each row, and when it is set at the end of a load the grid rows are cleared.
    ''' </summary>
    Private SwRichiestaInterruzioneCaricamento As Boolean = False

    ''' <summary>
    ''' Supplies the icons shown in the right cells. States are compared through the Tag strings,
    ''' not through these images.
    ''' </summary>
    Private Icone_internal As New LanleRix.IconeHardware.Icone
    ''' <summary>
    ''' Stays Nothing until the first CaricaDati. Both loaders and ImpostaDiritti build their
    ''' connection string from it, and CaricaTabellaDiritti asks it for the server version, so
    ''' calling any of them earlier fails with a null reference.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    ''' <summary>
    ''' Resizing waits for the first paint of the tab, when the grid is on screen. The flag then
    ''' stops each later repaint from running AutoResizeColumns and AutoResizeRows again, which
    ''' would reset widths and heights changed since.
    ''' </summary>
    Private Sub TabPagePermessi_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles TabPagePermessi.Paint
        If SwPrimaVoltaVisualizzaTabPermessi = False Then
            SwPrimaVoltaVisualizzaTabPermessi = True
            Me.GrigliaDatiPermessi.AutoResizeColumns()
            Me.GrigliaDatiPermessi.AutoResizeRows()
        End If
    End Sub

    ''' <summary>
    ''' Applies the localized captions, then gives the three labels the system control colour.
    ''' </summary>
    Private Sub DirittiUtente_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        Me.LabelOggetto.BackColor = System.Drawing.SystemColors.Control
        Me.LabelTipoOggetto.BackColor = System.Drawing.SystemColors.Control
        Me.LabelTipoOggetto2.BackColor = System.Drawing.SystemColors.Control
    End Sub

    ''' <summary>
    ''' Public, so a host can apply the captions again. Each text comes from the project resources,
    ''' and the note text is upper-cased.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.TabPagePermessi.Text = My.Resources.Permessi
        Me.LabelOggetto.Text = My.Resources.Oggetto
        Me.LabelTipoOggetto.Text = My.Resources.Tipo
        Me.LabelNota1.Text = My.Resources.Nota.ToUpper
        ' The note refers to the columns that AggiungiTestataTabellaDiritti paints Khaki.
        Me.LabelTestoNota1.Text = My.Resources.I_diritti_riportati_nelle_colonne_in_colore_giallo_non_sono_necessari_e_non_vengono_utilizzati_da_LanleRix
    End Sub

    ''' <summary>
    ''' The body runs only once per instance. The server, database and timeout of the first call are
    ''' kept, and later calls with other values change nothing.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            ' The helper receives the timeout here. It is later asked for the connection string
            ' and for the server version.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            ' A new icon set replaces the one created when the field was initialized.
            Icone_internal = New LanleRix.IconeHardware.Icone
        End If
    End Sub

    ''' <summary>
    ''' Entry point that a host must call before loading or applying. It sets the target only on the
    ''' first call and the principal on every call. It reads nothing from the database;
    ''' CaricaTabellaDiritti does that.
    ''' </summary>
    Public Sub CaricaDati(ByVal Server As String, _
                          ByVal DataBase As String, _
                          ByVal ConnTimeOut As Short, _
                          ByVal NomeOggettoDataBase As String, _
                          ByVal TipoOggettoDataBase As TipoOggettoDatabase)
        ' A second call with a different principal, followed by CaricaTabellaDiritti, shows that
        ' principal on the database fixed by the first call.
        InizializzaControllo(Server, DataBase, ConnTimeOut)
        NomeOggetto_internal = NomeOggettoDataBase
        TipoOggetto_internal = TipoOggettoDataBase
    End Sub

    ''' <summary>
    ''' Only raises the flag. The loaders call Application.DoEvents while they work, so a click
    ''' handled on the UI thread during a load can reach this method, and the running loop sees the
    ''' flag at its next row check.
    ''' </summary>
    Public Sub InterrompiCaricamentoDati()
        SwRichiestaInterruzioneCaricamento = True
    End Sub

    Public ReadOnly Property ListaInCaricamento() As Boolean
        Get
            Return SwListaInCaricamento
        End Get
    End Property

    ''' <summary>
    ''' Chooses the loader by server version. Below major version 10 the rights are read through
    ''' sp_helprotect; from 10 on they come from the permission catalog views. For example 9.0.5000
    ''' goes to CaricaTabellaDiritti2005, while 10.0.1600 and 10.50.1600 go to
    ''' CaricaTabellaDiritti2008, because Version compares the major part first.
    ''' </summary>
    Public Sub CaricaTabellaDiritti()

        ' The 0.0.0 start value is replaced by the helper's answer on the next line.
        Dim VersioneSQLServer As Version = New Version(0, 0, 0)
        VersioneSQLServer = LogiXSP_internal.ProprietàSQLServerVersione(NomeServer_internal)

        ' The flag is raised after the version query, so ListaInCaricamento still reads False
        ' while that query runs.
        SwListaInCaricamento = True

        ' New Version(10, 0) has no build part, so any 10.x version compares as not lower than it
        ' and takes the second branch.
        If VersioneSQLServer < New Version(10, 0) Then
            CaricaTabellaDiritti2005()
        Else
            CaricaTabellaDiritti2008()
        End If

        SwListaInCaricamento = False

    End Sub

    ''' <summary>
    ''' Loads the grid in two passes over one connection. The first pass adds a row, with default
    ''' states, for each user table, procedure, function and view. The second pass calls
    ''' sp_helprotect once per row and marks the rights the principal holds. Connection and
    ''' object-list errors are shown in a message box, while a failed sp_helprotect on one row is
    ''' passed over. The method is public, and a direct call leaves ListaInCaricamento False.
    ''' </summary>
    Public Sub CaricaTabellaDiritti2005()
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim MyReader As SqlDataReader
        Dim i As Integer
        Dim StringaErrore As String = ""
        Dim QueryDaEseguire As String = ""
        Dim SwErrore As Boolean
        Dim NumeroTabelle As Integer = 0
        Dim ProtectType As String = ""
        Dim CellaCorrente As DataGridViewCell
        Dim ImageCellCorrente As DataGridViewImageCell

        ' The Finally block closes the reader and the connection if an exception escapes. There is
        ' no Catch, so the exception still reaches the caller.
        Try

        ' The grid is disabled so that clicks processed by DoEvents during the load cannot change
        ' cells while they are being filled.
        GrigliaDatiPermessi.Enabled = False
        ' Because the flag is cleared here, a stop requested before this call has no effect on
        ' this load.
        SwRichiestaInterruzioneCaricamento = False
        LabelNomeOggetto.Text = NomeOggetto_internal

        ' Only sets the caption. A type outside the three cases leaves the caption from the
        ' previous load.
        Select Case TipoOggetto_internal
            Case TipoOggettoDatabase.GruppoNT
                LabelTipoOggetto2.Text = My.Resources.Gruppo_NT

            Case TipoOggettoDatabase.UtenteNT
                LabelTipoOggetto2.Text = My.Resources.Utente_NT

            Case TipoOggettoDatabase.RuoloSQL
                LabelTipoOggetto2.Text = My.Resources.Ruolo_SQL_Server
        End Select

        'Connessione al DB
        ConnessioneSQL = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore = ex.Message
        End Try

        If SwErrore = False Then

            'La connessione è avvenuta, determino il numero di oggetti presenti nel database
            QueryDaEseguire = "select count(*)"
            QueryDaEseguire &= " from sys.objects"
            ' The filter keeps user-created objects of six types: user tables (U), SQL and CLR
            ' procedures (P, PC), SQL and CLR scalar functions (FN, FS), and views (V). The list
            ' query below uses the same filter, so the count covers the same set of objects.
            QueryDaEseguire &= " where (type = 'U' or type = 'P' or type = 'PC' or type = 'FN' or type = 'FS' or type = 'V') and is_ms_shipped = 0"

            ' The count runs on its own reader, which is closed before the list query opens the
            ' next one on the same connection.
            ComandoSQL = New SqlCommand(QueryDaEseguire, ConnessioneSQL)

            Try
                MyReader = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                StringaErrore = ex.Message
            End Try

            If SwErrore = False Then

                ' count(*) returns one row. If no row came back, NumeroTabelle would stay 0 and
                ' the progress bar would get a maximum of 0.
                With MyReader
                    If .HasRows Then
                        .Read()
                        NumeroTabelle = .GetInt32(0)
                    End If
                End With
                ' The count sizes the progress bar at twice the number of objects: one step for
                ' each object read from the list and one for each grid row checked. With 120
                ' objects, 20 of them named with an LX prefix, the first pass ends at 120 and the
                ' second at 220 out of 240.
                MyReader.Close()

                'Definisco i limiti della progress bar
                ProgressBarApplicazioneDiritti.Maximum = NumeroTabelle * 2

                'Aggiungo la testata della tabella
                AggiungiTestataTabellaDiritti()

                'Cede il controllo al S.O, permettendo di rispondere agli input dell'utente
                Application.DoEvents()

                'Determino l'elenco delle tabelle, view, store procedure, ecc
                QueryDaEseguire = "select name, type"
                QueryDaEseguire &= " from sys.objects"
                QueryDaEseguire &= " where (type = 'U' or type = 'P' or type = 'PC' or type = 'FN' or type = 'FS' or type = 'V') and is_ms_shipped = 0"
                ' Rows are appended in read order, so ordering by name makes the grid
                ' alphabetical.
                QueryDaEseguire &= " order by name"
                ComandoSQL = New SqlCommand(QueryDaEseguire, ConnessioneSQL)

                Try
                    MyReader = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With MyReader

                        If .HasRows Then
                            ' Stops after the last object, or on the first row read after a stop
                            ' request has come through DoEvents.
                            Do While .Read = True And SwRichiestaInterruzioneCaricamento = False

                                ' Both values are trimmed, and the type is upper-cased so that it
                                ' matches the cases of the mapping below.
                                NomeTabellaSPFunzioneView = Trim(.GetString(0))
                                TipoTabellaSPFunzioneView = UCase(Trim(.GetString(1)))

                                ' One step for each object read, whether or not it gets a row.
                                ProgressBarApplicazioneDiritti.Value += 1
                                ' Every 50 steps, for example at values 50, 100 and 150, the grid
                                ' is resized and pending window messages are handled. This keeps
                                ' the form responsive and lets a stop request arrive during a long
                                ' list.
                                If (ProgressBarApplicazioneDiritti.Value Mod 50) = 0 Then
                                    GrigliaDatiPermessi.AutoResizeColumns()
                                    GrigliaDatiPermessi.AutoResizeRows()
                                    Application.DoEvents()
                                End If

                                ' Turns the sys.objects type codes into the short codes that
                                ' ScriviRigaTabellaDiritti and ImpostaDiritti switch on: U becomes
                                ' T, P and PC become SP, FN and FS become F and V stays V. Every
                                ' branch of the query's filter names one of these six codes, so no
                                ' other code reaches the grid.
                                Select Case TipoTabellaSPFunzioneView

                                    Case "U"
                                        TipoTabellaSPFunzioneView = "T"

                                    Case "PC", "P"
                                        TipoTabellaSPFunzioneView = "SP"

                                    Case "FS", "FN"
                                        TipoTabellaSPFunzioneView = "F"

                                    Case "V"
                                        TipoTabellaSPFunzioneView = "V"

                                End Select
                                ' An object whose name starts with LX in any letter case, such as
                                ' lxConfig, is counted on the progress bar but gets no row, so its
                                ' rights are neither shown nor changed here.
                                If UCase(Microsoft.VisualBasic.Left(NomeTabellaSPFunzioneView, 2)) <> "LX" Then
                                    ScriviRigaTabellaDiritti()
                                End If

                            Loop
                        End If

                    End With
                    ' The list reader is closed before the per-object lookups open their own
                    ' readers on the same connection.
                    MyReader.Close()

                    Me.GrigliaDatiPermessi.AutoResizeColumns()
                    Me.GrigliaDatiPermessi.AutoResizeRows()
                    Application.DoEvents()

                    'Ricerco i permessi su ciascuna tabella
                    For i = 0 To GrigliaDatiPermessi.Rows.Count - 1

                        ' The upper bound is the row count when the loop starts. This check is the
                        ' only early exit of the pass.
                        If SwRichiestaInterruzioneCaricamento = True Then
                            Exit For
                        End If

                        ' Setting Value above Maximum throws. The empty handler drops that error
                        ' so that the pass goes on even if more rows were added than the count
                        ' allowed for.
                        Try
                            ProgressBarApplicazioneDiritti.Value += 1
                        Catch ex As Exception

                        End Try

                        ' The row Tag holds the object name written by ScriviRigaTabellaDiritti.
                        ' ImpostaDiritti later reads the same name from the Tag of the NomeOggetto
                        ' cell.
                        NomeTabellaSPFunzioneView = GrigliaDatiPermessi.Rows(i).Tag.ToString

                        ' Both names go to sp_helprotect as parameter values rather than as SQL
                        ' text. A null name is sent as an empty string.
                        QueryDaEseguire = "execute sp_helprotect @name = @NomeOggetto, @username = @NomePrincipale"
                        ComandoSQL = New SqlCommand(QueryDaEseguire, ConnessioneSQL)
                        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", If(NomeTabellaSPFunzioneView, ""))
                        ComandoSQL.Parameters.AddWithValue("@NomePrincipale", If(NomeOggetto_internal, ""))
                        Try
                            MyReader = ComandoSQL.ExecuteReader()
                        Catch ex As Exception
                            SwErrore = True
                            StringaErrore = ex.Message
                        End Try

                        If SwErrore = False Then

                            With MyReader
                                ' Each result row is one right of this principal on this object.
                                ' Its Action chooses the column and its ProtectType chooses the
                                ' icon and the Tag.
                                If .HasRows Then
                                    Do While .Read = True And SwRichiestaInterruzioneCaricamento = False

                                        Dim Owner As String = .GetString(0)     'Proprietario dell'oggetto
                                        Dim ProtectedName As String = .GetString(1) 'Nome dell'oggetto
                                        Dim Grantee As String = .GetString(2) 'Utente che ottiene il diritto
                                        Dim GrantorPrincipal As String = .GetString(3) 'Utente che ha assegnato il diritto
                                        ProtectType = UCase(Trim(.GetString(4))) 'Tipo di permesso (GRANT, GRANT_WGO, DENY)
                                        Dim Action As String = .GetString(5) 'Tipo di diritto sull'oggetto (select, update, ecc.)
                                        Dim Column As String = .GetString(6) 'Colonna su cui è assegnato il permesso (se null su tutte le colonne)

                                        Application.DoEvents()

                                        ' Action is upper-cased to match the ten cases, one for
                                        ' each right column. Each case only finds the cell in row
                                        ' i, and the shared code after the Select updates it.
                                        Select Case UCase(Action)

                                            Case "ALTER"

                                                'Diritto di:                                 Alter
                                                'Applicabile su oggetto di tipo:             table, stored procedure, function, view, trigger

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoAlter").Index, i)

                                            Case "CONTROL"

                                                'Diritto di:                                 Control / Control Database
                                                'Applicabile su oggetto di tipo:             Table, Stored Procedure, Function, Synonym, View, Trigger

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoControl").Index, i)

                                            Case "DELETE"

                                                'Diritto di:                                 Delete
                                                'Applicabile su oggetto di tipo:             Table, View

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoDelete").Index, i)

                                            Case "EXECUTE"

                                                'Diritto di:                                 Execute
                                                'Applicabile su oggetto di tipo:             Stored Procedure, Function

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoExecute").Index, i)

                                            Case "INSERT"

                                                'Diritto di:                                 Insert
                                                'Applicabile su oggetto di tipo:             Table, View

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoInsert").Index, i)

                                            Case "REFERENCES"

                                                'Diritto di:                                 References
                                                'Applicabile su oggetto di tipo:             Table, View

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoReferences").Index, i)

                                            Case "SELECT"

                                                'Diritto di:                                 Select
                                                'Applicabile su oggetto di tipo:             Table, View

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoSelect").Index, i)

                                            Case "TAKE OWNERSHIP"

                                                'Diritto di:                                 Take ownership
                                                'Applicabile su oggetto di tipo:             Table, Stored Procedure, Function, View

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoTakeOwnership").Index, i)

                                            Case "UPDATE"

                                                'Diritto di:                                 Update
                                                'Applicabile su oggetto di tipo:             Table, View

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoUpdate").Index, i)

                                            Case "VIEW DEFINITION"

                                                'Diritto di:                                 View Definition
                                                'Applicabile su oggetto di tipo:             Table, View

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoViewDefinition").Index, i)

                                        End Select

                                        ' The cast to an image cell lets the icon be set, while
                                        ' CellaCorrente keeps the same cell for the Tag assignment
                                        ' below.
                                        ImageCellCorrente = CellaCorrente

                                        'Operazioni comuni alla modifica del permesso in grant, grant with grant e deny
                                        Select Case ProtectType

                                            ' A ProtectType other than these three leaves the
                                            ' default icon in place, but the Tag below is still
                                            ' set to that text.
                                            Case "GRANT"
                                                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_GRANT)

                                            Case "GRANT_WGO"
                                                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_GRANT_WITH_GRANT)

                                            Case "DENY"
                                                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_DENY)

                                        End Select

                                        'Aggiorno il Tag del controllo con il tipo di permesso (GRANT, GRANT_WGO, DENY)
                                        CellaCorrente.Tag = ProtectType

                                    Loop
                                End If

                            End With
                            MyReader.Close()

                        Else
                            ' A failed lookup on one object is passed over with no message. The
                            ' flag is reset so the next rows are still read, and this row keeps
                            ' the defaults from ScriviRigaTabellaDiritti.
                            SwErrore = False
                        End If

                    Next

                    ' After a stop the rows, whose permissions were read only in part, are
                    ' removed so that applying the grid cannot act on them.
                    If SwRichiestaInterruzioneCaricamento = True Then
                        GrigliaDatiPermessi.Rows.Clear()
                    End If

                    Me.GrigliaDatiPermessi.AutoResizeColumns()
                    Me.GrigliaDatiPermessi.AutoResizeRows()

                Else
                    ' The object list query failed. The grid keeps the new, empty columns.
                    MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

                'Resetto la progress bar
                ProgressBarApplicazioneDiritti.Value = 0

            End If

            ' Reached after a full load and after a stop. The connection is closed here and the
            ' grid accepts clicks again.
            ConnessioneSQL.Close()
            GrigliaDatiPermessi.Enabled = True

        Else

            ' The connection failed. Only the message is shown, and the grid is not rebuilt.
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        Finally
            ' Closes only what an exception left open, not again what the load has closed.
            If MyReader IsNot Nothing AndAlso Not MyReader.IsClosed Then MyReader.Close()
            If ConnessioneSQL IsNot Nothing AndAlso ConnessioneSQL.State <> ConnectionState.Closed Then ConnessioneSQL.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same two passes as CaricaTabellaDiritti2005, with two differences. The rights come
    ''' from sys.database_permissions joined with sys.database_principals, sys.objects and
    ''' sys.schemas, and a failed lookup shows a message and ends the whole load. The stop flag is
    ''' cleared before the Try, so a stop requested earlier is dropped.
    ''' </summary>
    Public Sub CaricaTabellaDiritti2008()
        Dim ConnessioneSQL As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim MyReader As SqlDataReader
        Dim i As Integer
        Dim StringaErrore As String = ""
        Dim QueryDaEseguire As String = ""
        Dim SwErrore As Boolean
        Dim NumeroTabelle As Integer = 0
        Dim ProtectType As String = ""
        Dim CellaCorrente As DataGridViewCell
        Dim ImageCellCorrente As DataGridViewImageCell

        SwRichiestaInterruzioneCaricamento = False

        Try

        GrigliaDatiPermessi.Enabled = False
        ' Shows the principal's name before anything is read, so it is visible even when the
        ' connection fails.
        LabelNomeOggetto.Text = NomeOggetto_internal

        Select Case TipoOggetto_internal
            Case TipoOggettoDatabase.GruppoNT
                LabelTipoOggetto2.Text = My.Resources.Gruppo_NT

            Case TipoOggettoDatabase.UtenteNT
                LabelTipoOggetto2.Text = My.Resources.Utente_NT

            Case TipoOggettoDatabase.RuoloSQL
                LabelTipoOggetto2.Text = My.Resources.Ruolo_SQL_Server
        End Select

        'Connessione al DB
        ConnessioneSQL = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore = ex.Message
        End Try

        ' From here to the end of the first pass the steps match the other loader: count, header,
        ' ordered object list, type mapping and LX filter.
        If SwErrore = False Then

            'La connessione è avvenuta, determino il numero di oggetti presenti nel database
            QueryDaEseguire = "select count(*)"
            QueryDaEseguire &= " from sys.objects"
            QueryDaEseguire &= " where (type = 'U' or type = 'P' or type = 'PC' or type = 'FN' or type = 'FS' or type = 'V') and is_ms_shipped = 0"

            ComandoSQL = New SqlCommand(QueryDaEseguire, ConnessioneSQL)

            Try
                MyReader = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                StringaErrore = ex.Message
            End Try

            If SwErrore = False Then

                With MyReader
                    If .HasRows Then
                        .Read()
                        NumeroTabelle = .GetInt32(0)
                    End If
                End With
                MyReader.Close()

                'Definisco i limiti della progress bar
                ProgressBarApplicazioneDiritti.Maximum = NumeroTabelle * 2

                'Aggiungo la testata della tabella
                AggiungiTestataTabellaDiritti()

                'Cede il controllo al S.O, permettendo di rispondere agli input dell'utente
                Application.DoEvents()

                'Determino l'elenco delle tabelle, view, store procedure, ecc
                QueryDaEseguire = "select name, type"
                QueryDaEseguire &= " from sys.objects"
                QueryDaEseguire &= " where (type = 'U' or type = 'P' or type = 'PC' or type = 'FN' or type = 'FS' or type = 'V') and is_ms_shipped = 0"
                QueryDaEseguire &= " order by name"
                ComandoSQL = New SqlCommand(QueryDaEseguire, ConnessioneSQL)

                Try
                    MyReader = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    StringaErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With MyReader

                        If .HasRows Then
                            ' The same per-row stop check and 50-step refresh as the other loader.
                            Do While .Read = True And SwRichiestaInterruzioneCaricamento = False

                                NomeTabellaSPFunzioneView = Trim(.GetString(0))
                                TipoTabellaSPFunzioneView = UCase(Trim(.GetString(1)))

                                ProgressBarApplicazioneDiritti.Value += 1
                                If (ProgressBarApplicazioneDiritti.Value Mod 50) = 0 Then
                                    GrigliaDatiPermessi.AutoResizeColumns()
                                    GrigliaDatiPermessi.AutoResizeRows()
                                    Application.DoEvents()
                                End If

                                ' Same mapping as the other load method: U to T, P and PC to SP, FN
                                ' and FS to F, V to V.
                                Select Case TipoTabellaSPFunzioneView

                                    Case "U"
                                        TipoTabellaSPFunzioneView = "T"

                                    Case "PC", "P"
                                        TipoTabellaSPFunzioneView = "SP"

                                    Case "FS", "FN"
                                        TipoTabellaSPFunzioneView = "F"

                                    Case "V"
                                        TipoTabellaSPFunzioneView = "V"

                                End Select

                                ' Objects with an LX prefix are left out of the grid here as well.
                                If UCase(Microsoft.VisualBasic.Left(NomeTabellaSPFunzioneView, 2)) <> "LX" Then
                                    ScriviRigaTabellaDiritti()
                                End If

                            Loop
                        End If

                    End With
                    MyReader.Close()

                    Me.GrigliaDatiPermessi.AutoResizeColumns()
                    Me.GrigliaDatiPermessi.AutoResizeRows()
                    Application.DoEvents()

                    'Ricerco i permessi su ciascuna tabella
                    For i = 0 To GrigliaDatiPermessi.Rows.Count - 1

                        ' Each row still in the grid is checked once, unless a stop request or a
                        ' failed lookup ends the pass.
                        If SwRichiestaInterruzioneCaricamento = True Then
                            Exit For
                        End If

                        ' Only this second-pass increment is wrapped, so a Value past Maximum
                        ' cannot end the pass.
                        Try
                            ProgressBarApplicazioneDiritti.Value += 1
                        Catch ex As Exception

                        End Try

                        NomeTabellaSPFunzioneView = GrigliaDatiPermessi.Rows(i).Tag.ToString

                        ' The select names its columns after the first six columns of
                        ' sp_helprotect and gives an empty Grantor. The read loop below therefore
                        ' uses the same positions as the other loader: schema, object, grantee,
                        ' grantor, state and permission name.
                        QueryDaEseguire = "select sys.schemas.name as Owner, sys.objects.name as Object, sys.database_principals.name as Grantee, '' as Grantor,"
                        QueryDaEseguire &= "   sys.database_permissions.state_desc as ProtectType, sys.database_permissions.permission_name as Action"
                        QueryDaEseguire &= " from sys.database_principals"
                        QueryDaEseguire &= " join sys.database_permissions"
                        QueryDaEseguire &= "   on sys.database_permissions.grantee_principal_id = sys.database_principals.principal_id"
                        QueryDaEseguire &= " join sys.objects"
                        ' Matching major_id to object_id ties each permission row to the object it
                        ' was granted on.
                        QueryDaEseguire &= "   on sys.database_permissions.major_id = sys.objects.object_id"
                        QueryDaEseguire &= " join sys.schemas"
                        QueryDaEseguire &= "   on sys.objects.schema_id = sys.schemas.schema_id"
                        ' The object and principal names are passed as parameters, as in the other
                        ' loader.
                        QueryDaEseguire &= " where sys.objects.name = @NomeOggetto and sys.database_principals.name = @NomePrincipale"

                        ComandoSQL = New SqlCommand(QueryDaEseguire, ConnessioneSQL)
                        ComandoSQL.Parameters.AddWithValue("@NomeOggetto", If(NomeTabellaSPFunzioneView, ""))
                        ComandoSQL.Parameters.AddWithValue("@NomePrincipale", If(NomeOggetto_internal, ""))
                        Try
                            MyReader = ComandoSQL.ExecuteReader()
                        Catch ex As Exception
                            SwErrore = True
                            StringaErrore = ex.Message
                        End Try

                        If SwErrore = False Then

                            With MyReader
                                If .HasRows Then
                                    Do While .Read = True And SwRichiestaInterruzioneCaricamento = False

                                        Dim Owner As String = .GetString(0)     'Proprietario dell'oggetto
                                        Dim ProtectedName As String = .GetString(1) 'Nome dell'oggetto
                                        Dim Grantee As String = .GetString(2) 'Utente che ottiene il diritto
                                        Dim GrantorPrincipal As String = .GetString(3) 'Utente che ha assegnato il diritto
                                        ' state_desc is trimmed and upper-cased before it chooses
                                        ' the icon and is stored in the Tag.
                                        ProtectType = UCase(Trim(.GetString(4))) 'Tipo di permesso (GRANT, GRANT_WGO, DENY)
                                        Dim Action As String = .GetString(5) 'Tipo di diritto sull'oggetto (select, update, ecc.)

                                        Application.DoEvents()

                                        ' The ten cases match catalog permission names such as
                                        ' SELECT or VIEW DEFINITION. The Case Else below skips any
                                        ' other name, so the code after the Select always has a
                                        ' cell.
                                        Select Case UCase(Action)

                                            Case "ALTER"

                                                'Diritto di:                                 Alter
                                                'Applicabile su oggetto di tipo:             table, stored procedure, function, view, trigger

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoAlter").Index, i)

                                            Case "CONTROL"

                                                'Diritto di:                                 Control / Control Database
                                                'Applicabile su oggetto di tipo:             Table, Stored Procedure, Function, Synonym, View, Trigger

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoControl").Index, i)

                                            Case "DELETE"

                                                'Diritto di:                                 Delete
                                                'Applicabile su oggetto di tipo:             Table, View

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoDelete").Index, i)

                                            Case "EXECUTE"

                                                'Diritto di:                                 Execute
                                                'Applicabile su oggetto di tipo:             Stored Procedure, Function

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoExecute").Index, i)

                                            Case "INSERT"

                                                'Diritto di:                                 Insert
                                                'Applicabile su oggetto di tipo:             Table, View

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoInsert").Index, i)

                                            Case "REFERENCES"

                                                'Diritto di:                                 References
                                                'Applicabile su oggetto di tipo:             Table, View

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoReferences").Index, i)

                                            Case "SELECT"

                                                'Diritto di:                                 Select
                                                'Applicabile su oggetto di tipo:             Table, View

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoSelect").Index, i)

                                            Case "TAKE OWNERSHIP"

                                                'Diritto di:                                 Take ownership
                                                'Applicabile su oggetto di tipo:             Table, Stored Procedure, Function, View

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoTakeOwnership").Index, i)

                                            Case "UPDATE"

                                                'Diritto di:                                 Update
                                                'Applicabile su oggetto di tipo:             Table, View

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoUpdate").Index, i)

                                            Case "VIEW DEFINITION"

                                                'Diritto di:                                 View Definition
                                                'Applicabile su oggetto di tipo:             Table, View

                                                CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoViewDefinition").Index, i)

                                            Case Else

                                                ' A permission with no column in the grid is not shown.
                                                Continue Do

                                        End Select

                                        ImageCellCorrente = CellaCorrente

                                        'Operazioni comuni alla modifica del permesso in grant, grant with grant e deny
                                        Select Case ProtectType

                                            Case "GRANT"
                                                ' GRANT, GRANT_WGO and DENY choose their icons here,
                                                ' while the Tag below stores whatever state text was
                                                ' read.
                                                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_GRANT)

                                            Case "GRANT_WGO"
                                                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_GRANT_WITH_GRANT)

                                            Case "DENY"
                                                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_DENY)

                                        End Select

                                        'Aggiorno il Tag del controllo con il tipo di permesso (GRANT, GRANT_WGO, DENY)
                                        CellaCorrente.Tag = ProtectType

                                    Loop
                                End If

                            End With
                            ' Each lookup's reader is closed before the next row's query runs on
                            ' the same connection.
                            MyReader.Close()

                        Else
                            ' After a failed lookup the message is shown and the load stops; the
                            ' rows are removed so that states never read cannot be applied.
                            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            SwErrore = False
                            GrigliaDatiPermessi.Rows.Clear()
                            Exit For
                        End If

                    Next

                    ' After a stop the rows, whose permissions were read only in part, are
                    ' removed so that applying the grid cannot act on them.
                    If SwRichiestaInterruzioneCaricamento = True Then
                        GrigliaDatiPermessi.Rows.Clear()
                    End If

                    Me.GrigliaDatiPermessi.AutoResizeColumns()
                    Me.GrigliaDatiPermessi.AutoResizeRows()

                Else
                    MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

                'Resetto la progress bar
                ProgressBarApplicazioneDiritti.Value = 0

            End If

            ' Closes the connection after a full load, a stop or a failed lookup, and enables the
            ' grid.
            ConnessioneSQL.Close()
            GrigliaDatiPermessi.Enabled = True

        Else

            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        Finally
            ' Closes only what an exception left open, not again what the load has closed.
            If MyReader IsNot Nothing AndAlso Not MyReader.IsClosed Then MyReader.Close()
            If ConnessioneSQL IsNot Nothing AndAlso ConnessioneSQL.State <> ConnectionState.Closed Then ConnessioneSQL.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Appends one grid row for the object held in NomeTabellaSPFunzioneView and
    ''' TipoTabellaSPFunzioneView, so the caller must set both first. The name and the type go into
    ''' each cell's Value for display and into its Tag for ImpostaDiritti. Each right cell starts as
    ''' NULL, meaning no explicit right and clickable, or as IMPOSSIBILE, meaning the right does not
    ''' apply to this type; the click handler has no case for IMPOSSIBILE. A type code other than T,
    ''' SP, F or V gets a row with empty right cells.
    ''' </summary>
    Public Sub ScriviRigaTabellaDiritti()

        Dim i As Integer
        Dim ImageCellCorrente As DataGridViewImageCell
        Dim CellaCorrente As DataGridViewCell

        'Aggiungo la riga
        i = GrigliaDatiPermessi.Rows.Add

        'Inserisco nella colonna NomeOggetto il nome dell'oggetto
        GrigliaDatiPermessi.Rows(i).Tag = NomeTabellaSPFunzioneView
        ' Rows.Add returned the new row's index, which addresses every cell written below.
        CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("NomeOggetto").Index, i)
        CellaCorrente.Value = NomeTabellaSPFunzioneView
        CellaCorrente.Tag = NomeTabellaSPFunzioneView

        'Inserisco nella colonna TipoOggetto il tipo dell'oggetto (T = tabella, V = vista, ecc.)
        CellaCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("TipoOggetto").Index, i)
        CellaCorrente.Value = TipoTabellaSPFunzioneView
        CellaCorrente.Tag = TipoTabellaSPFunzioneView

        'Inserisco nelle colonne dei diritti i diritti per quel tipo di oggetto
        Select Case TipoTabellaSPFunzioneView

            ' Table: Execute is the only right that does not apply.
            Case "T"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoAlter").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoControl").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoDelete").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoExecute").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_IMPOSSIBILE)
                ImageCellCorrente.Tag = "IMPOSSIBILE"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoInsert").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoReferences").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoSelect").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoTakeOwnership").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoUpdate").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoViewDefinition").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

            ' Stored procedure: Delete, Insert, References, Select and Update are IMPOSSIBILE,
            ' while Alter, Control, Execute, Take ownership and View definition start as NULL.
            Case "SP"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoAlter").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoControl").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoDelete").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_IMPOSSIBILE)
                ImageCellCorrente.Tag = "IMPOSSIBILE"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoExecute").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoInsert").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_IMPOSSIBILE)
                ImageCellCorrente.Tag = "IMPOSSIBILE"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoReferences").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_IMPOSSIBILE)
                ImageCellCorrente.Tag = "IMPOSSIBILE"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoSelect").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_IMPOSSIBILE)
                ImageCellCorrente.Tag = "IMPOSSIBILE"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoTakeOwnership").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoUpdate").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_IMPOSSIBILE)
                ImageCellCorrente.Tag = "IMPOSSIBILE"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoViewDefinition").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

            ' Function: the same matrix as a stored procedure, except that References starts as
            ' NULL.
            Case "F"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoAlter").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoControl").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoDelete").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_IMPOSSIBILE)
                ImageCellCorrente.Tag = "IMPOSSIBILE"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoExecute").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoInsert").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_IMPOSSIBILE)
                ImageCellCorrente.Tag = "IMPOSSIBILE"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoReferences").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoSelect").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_IMPOSSIBILE)
                ImageCellCorrente.Tag = "IMPOSSIBILE"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoTakeOwnership").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoUpdate").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_IMPOSSIBILE)
                ImageCellCorrente.Tag = "IMPOSSIBILE"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoViewDefinition").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

            ' View: the same matrix as a table, with only Execute IMPOSSIBILE.
            Case "V"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoAlter").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoControl").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoDelete").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoExecute").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_IMPOSSIBILE)
                ImageCellCorrente.Tag = "IMPOSSIBILE"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoInsert").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoReferences").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoSelect").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoTakeOwnership").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoUpdate").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

                ImageCellCorrente = GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns.Item("DirittoViewDefinition").Index, i)
                ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                ImageCellCorrente.Tag = "NULL"

        End Select

    End Sub

    ''' <summary>
    ''' Removes every column and row, then adds twelve columns in a fixed order: object name, type,
    ''' and the ten rights. Each column's Name is the key that the loaders,
    ''' ScriviRigaTabellaDiritti, ImpostaDiritti and the rest of the class use to find it, so
    ''' renaming a column breaks all of them.
    ''' </summary>
    Public Sub AggiungiTestataTabellaDiritti()
        Dim colonnaCorrente As DataGridViewColumn

        'Elimino la tabella, permettendo l'aggiornamento dei dati in essa contenuti
        GrigliaDatiPermessi.Columns.Clear()
        GrigliaDatiPermessi.Rows.Clear()

        'Aggiungo la colonna NomeOggetto
        ColonnaNomeOggetto = New DataGridViewTextBoxColumn
        ColonnaNomeOggetto.ValueType = System.String.Empty.GetType
        ' FontStyle.Regular is zero, so the Or keeps the grid's own style. Each column gets its
        ' own Font object.
        ColonnaNomeOggetto.DefaultCellStyle.Font = New Font(GrigliaDatiPermessi.Font, GrigliaDatiPermessi.Font.Style Or FontStyle.Regular)
        ColonnaNomeOggetto.DefaultCellStyle.BackColor = Color.White
        ColonnaNomeOggetto.HeaderText = My.Resources.Nome_oggetto
        ColonnaNomeOggetto.Name = "NomeOggetto"
        ColonnaNomeOggetto.Visible = True
        GrigliaDatiPermessi.Columns.Add(ColonnaNomeOggetto)

        'Aggiungo la colonna TipoOggetto
        ColonnaTipoOggetto = New DataGridViewTextBoxColumn
        ColonnaTipoOggetto.ValueType = System.String.Empty.GetType
        ColonnaTipoOggetto.DefaultCellStyle.Font = New Font(GrigliaDatiPermessi.Font, GrigliaDatiPermessi.Font.Style Or FontStyle.Regular)
        ColonnaTipoOggetto.DefaultCellStyle.BackColor = Color.White
        ColonnaTipoOggetto.HeaderText = My.Resources.Tipo
        ColonnaTipoOggetto.Name = "TipoOggetto"
        ColonnaTipoOggetto.Visible = True
        GrigliaDatiPermessi.Columns.Add(ColonnaTipoOggetto)

        'Aggiungo la colonna DirittoAlter
        ColonnaDirittoAlter = New DataGridViewImageColumn
        ColonnaDirittoAlter.ValueType = System.String.Empty.GetType
        ColonnaDirittoAlter.DefaultCellStyle.Font = New Font(GrigliaDatiPermessi.Font, GrigliaDatiPermessi.Font.Style Or FontStyle.Regular)
        ' Khaki marks the columns that the note label describes: Alter, Control, Delete, Insert,
        ' References, Take ownership and Update are Khaki, while Execute, Select and View
        ' definition stay white.
        ColonnaDirittoAlter.DefaultCellStyle.BackColor = Color.Khaki
        ColonnaDirittoAlter.HeaderText = My.Resources.Alter
        ColonnaDirittoAlter.Name = "DirittoAlter"
        ColonnaDirittoAlter.Visible = True
        GrigliaDatiPermessi.Columns.Add(ColonnaDirittoAlter)

        'Aggiungo la colonna DirittoControl
        ColonnaDirittoControl = New DataGridViewImageColumn
        ColonnaDirittoControl.ValueType = System.String.Empty.GetType
        ColonnaDirittoControl.DefaultCellStyle.Font = New Font(GrigliaDatiPermessi.Font, GrigliaDatiPermessi.Font.Style Or FontStyle.Regular)
        ColonnaDirittoControl.DefaultCellStyle.BackColor = Color.Khaki
        ColonnaDirittoControl.HeaderText = My.Resources.Control
        ColonnaDirittoControl.Name = "DirittoControl"
        ColonnaDirittoControl.Visible = True
        GrigliaDatiPermessi.Columns.Add(ColonnaDirittoControl)

        'Aggiungo la colonna DirittoDelete
        ColonnaDirittoDelete = New DataGridViewImageColumn
        ColonnaDirittoDelete.ValueType = System.String.Empty.GetType
        ColonnaDirittoDelete.DefaultCellStyle.Font = New Font(GrigliaDatiPermessi.Font, GrigliaDatiPermessi.Font.Style Or FontStyle.Regular)
        ColonnaDirittoDelete.DefaultCellStyle.BackColor = Color.Khaki
        ColonnaDirittoDelete.HeaderText = My.Resources.Delete
        ColonnaDirittoDelete.Name = "DirittoDelete"
        ColonnaDirittoDelete.Visible = True
        GrigliaDatiPermessi.Columns.Add(ColonnaDirittoDelete)

        'Aggiungo la colonna DirittoExecute
        ColonnaDirittoExecute = New DataGridViewImageColumn
        ColonnaDirittoExecute.ValueType = System.String.Empty.GetType
        ColonnaDirittoExecute.DefaultCellStyle.Font = New Font(GrigliaDatiPermessi.Font, GrigliaDatiPermessi.Font.Style Or FontStyle.Regular)
        ColonnaDirittoExecute.DefaultCellStyle.BackColor = Color.White
        ColonnaDirittoExecute.HeaderText = My.Resources.Execute
        ColonnaDirittoExecute.Name = "DirittoExecute"
        ColonnaDirittoExecute.Visible = True
        GrigliaDatiPermessi.Columns.Add(ColonnaDirittoExecute)

        'Aggiungo la colonna DirittoInsert
        ColonnaDirittoInsert = New DataGridViewImageColumn
        ColonnaDirittoInsert.ValueType = System.String.Empty.GetType
        ColonnaDirittoInsert.DefaultCellStyle.Font = New Font(GrigliaDatiPermessi.Font, GrigliaDatiPermessi.Font.Style Or FontStyle.Regular)
        ColonnaDirittoInsert.DefaultCellStyle.BackColor = Color.Khaki
        ColonnaDirittoInsert.HeaderText = My.Resources.Insert
        ColonnaDirittoInsert.Name = "DirittoInsert"
        ColonnaDirittoInsert.Visible = True
        GrigliaDatiPermessi.Columns.Add(ColonnaDirittoInsert)

        'Aggiungo la colonna DirittoReferences
        ColonnaDirittoReferences = New DataGridViewImageColumn
        ColonnaDirittoReferences.ValueType = System.String.Empty.GetType
        ColonnaDirittoReferences.DefaultCellStyle.Font = New Font(GrigliaDatiPermessi.Font, GrigliaDatiPermessi.Font.Style Or FontStyle.Regular)
        ColonnaDirittoReferences.DefaultCellStyle.BackColor = Color.Khaki
        ColonnaDirittoReferences.HeaderText = My.Resources.References
        ColonnaDirittoReferences.Name = "DirittoReferences"
        ColonnaDirittoReferences.Visible = True
        GrigliaDatiPermessi.Columns.Add(ColonnaDirittoReferences)

        'Aggiungo la colonna DirittoSelect
        ColonnaDirittoSelect = New DataGridViewImageColumn
        ColonnaDirittoSelect.ValueType = System.String.Empty.GetType
        ColonnaDirittoSelect.DefaultCellStyle.Font = New Font(GrigliaDatiPermessi.Font, GrigliaDatiPermessi.Font.Style Or FontStyle.Regular)
        ColonnaDirittoSelect.DefaultCellStyle.BackColor = Color.White
        ColonnaDirittoSelect.HeaderText = My.Resources.Select_
        ColonnaDirittoSelect.Name = "DirittoSelect"
        ColonnaDirittoSelect.Visible = True
        GrigliaDatiPermessi.Columns.Add(ColonnaDirittoSelect)

        'Aggiungo la colonna DirittoTakeOwnership
        ColonnaDirittoTakeOwnership = New DataGridViewImageColumn
        ColonnaDirittoTakeOwnership.ValueType = System.String.Empty.GetType
        ColonnaDirittoTakeOwnership.DefaultCellStyle.Font = New Font(GrigliaDatiPermessi.Font, GrigliaDatiPermessi.Font.Style Or FontStyle.Regular)
        ColonnaDirittoTakeOwnership.DefaultCellStyle.BackColor = Color.Khaki
        ColonnaDirittoTakeOwnership.HeaderText = My.Resources.Take_ownership
        ColonnaDirittoTakeOwnership.Name = "DirittoTakeOwnership"
        ColonnaDirittoTakeOwnership.Visible = True
        GrigliaDatiPermessi.Columns.Add(ColonnaDirittoTakeOwnership)

        'Aggiungo la colonna DirittoUpdate
        ColonnaDirittoUpdate = New DataGridViewImageColumn
        ColonnaDirittoUpdate.ValueType = System.String.Empty.GetType
        ColonnaDirittoUpdate.DefaultCellStyle.Font = New Font(GrigliaDatiPermessi.Font, GrigliaDatiPermessi.Font.Style Or FontStyle.Regular)
        ColonnaDirittoUpdate.DefaultCellStyle.BackColor = Color.Khaki
        ColonnaDirittoUpdate.HeaderText = My.Resources.Update
        ColonnaDirittoUpdate.Name = "DirittoUpdate"
        ColonnaDirittoUpdate.Visible = True
        GrigliaDatiPermessi.Columns.Add(ColonnaDirittoUpdate)

        'Aggiungo la colonna DirittoViewDefinition
        ColonnaDirittoViewDefinition = New DataGridViewImageColumn
        ColonnaDirittoViewDefinition.ValueType = System.String.Empty.GetType
        ColonnaDirittoViewDefinition.DefaultCellStyle.Font = New Font(GrigliaDatiPermessi.Font, GrigliaDatiPermessi.Font.Style Or FontStyle.Regular)
        ColonnaDirittoViewDefinition.DefaultCellStyle.BackColor = Color.White
        ColonnaDirittoViewDefinition.HeaderText = My.Resources.View_definition
        ColonnaDirittoViewDefinition.Name = "DirittoViewDefinition"
        ColonnaDirittoViewDefinition.Visible = True
        GrigliaDatiPermessi.Columns.Add(ColonnaDirittoViewDefinition)

    End Sub

    ''' <summary>
    ''' For example, Ord]ini becomes [Ord]]ini], so a bracket inside the name cannot close the
    ''' identifier early. The names come from sys.objects.name without a schema, so one bracketed
    ''' part holds the whole object name.
    ''' </summary>
    Private Function DelimitaNome(ByVal Nome As String) As String
        'Racchiude il nome tra parentesi quadre, raddoppiando quelle di chiusura
        Return "[" & Replace(Nome, "]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Writes the state of the grid rows back to the database for the current principal and returns
    ''' True when no statement failed. For each row it runs one statement per right, in column
    ''' order, over a single connection. GRANT becomes grant, GRANT_WGO becomes grant with grant
    ''' option, DENY becomes deny with cascade, and NULL becomes revoke with cascade. The first
    ''' failure blocks all later statements, including those of later rows, and shows one message
    ''' when MostraMsgBox is True.
    ''' </summary>
    Public Function ImpostaDiritti(ByVal MostraMsgBox As Boolean) As Boolean
        Dim ComandoSQL As SqlCommand
        Dim ConnessioneSQL As SqlConnection
        Dim StringaErrore As String = ""
        Dim QueryDaEseguire As String = ""
        Dim SwErrore As Boolean
        Dim i As Integer
        Dim NomeOggettoDataBase As String = ""
        Dim TipoOggettoDataBase As String = ""
        Dim DirittoAlter As String = ""
        Dim DirittoControl As String = ""
        Dim DirittoDelete As String = ""
        Dim DirittoExecute As String = ""
        Dim DirittoInsert As String = ""
        Dim DirittoReferences As String = ""
        Dim DirittoSelect As String = ""
        Dim DirittoTakeOwnership As String = ""
        Dim DirittoUpdate As String = ""
        Dim DirittoViewDefinition As String = ""
        Dim QueryDirittoAlter As String = ""
        Dim QueryDirittoControl As String = ""
        Dim QueryDirittoDelete As String = ""
        Dim QueryDirittoExecute As String = ""
        Dim QueryDirittoInsert As String = ""
        Dim QueryDirittoReferences As String = ""
        Dim QueryDirittoSelect As String = ""
        Dim QueryDirittoTakeOwnership As String = ""
        Dim QueryDirittoUpdate As String = ""
        Dim QueryDirittoViewDefinition As String = ""

        ' The target is the server and database fixed by the first CaricaDati.
        ConnessioneSQL = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErrore = True
            StringaErrore = ex.Message
        End Try

        If SwErrore = False Then

            ' Maximum is the last row index, floored at 0, and Value is set to the row index on
            ' each pass. With 10 rows the bar runs from 0 to 9. An empty grid gives 0, and no
            ' statement runs.
            ProgressBarApplicazioneDiritti.Maximum = Math.Max(GrigliaDatiPermessi.Rows.Count - 1, 0)
            ProgressBarApplicazioneDiritti.Value = 0

            For i = 0 To GrigliaDatiPermessi.Rows.Count - 1

                ProgressBarApplicazioneDiritti.Value = i

                'Metto nelle variabili caratteristiche e diritti del db
                NomeOggettoDataBase = CType(GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("NomeOggetto").Index, i).Tag, String)
                ' Each state is read from the cell's Tag, not from its image. CType leaves a cell
                ' with no Tag as Nothing.
                TipoOggettoDataBase = CType(GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("TipoOggetto").Index, i).Tag, String)
                DirittoAlter = CType(GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoAlter").Index, i).Tag, String)
                DirittoControl = CType(GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoControl").Index, i).Tag, String)
                DirittoDelete = CType(GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoDelete").Index, i).Tag, String)
                DirittoExecute = CType(GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoExecute").Index, i).Tag, String)
                DirittoInsert = CType(GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoInsert").Index, i).Tag, String)
                DirittoReferences = CType(GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoReferences").Index, i).Tag, String)
                DirittoSelect = CType(GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoSelect").Index, i).Tag, String)
                DirittoTakeOwnership = CType(GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoTakeOwnership").Index, i).Tag, String)
                DirittoUpdate = CType(GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoUpdate").Index, i).Tag, String)
                DirittoViewDefinition = CType(GrigliaDatiPermessi.Item(GrigliaDatiPermessi.Columns("DirittoViewDefinition").Index, i).Tag, String)

                ' Each right block runs only while no earlier statement has failed. After the
                ' first error the rest of the loop only reads Tags.
                If SwErrore = False Then

                    Select Case UCase(DirittoAlter)

                        Case "GRANT"

                            ' For example, object Ordini and principal Vendite with GRANT give:
                            ' grant alter on [Ordini] to [Vendite].
                            QueryDirittoAlter = "grant alter on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal)

                        Case "GRANT_WGO"

                            QueryDirittoAlter = "grant alter on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " with grant option"

                        Case "DENY"

                            ' With cascade, the deny also reaches principals to whom this
                            ' principal passed the right with grant option.
                            QueryDirittoAlter = "deny alter on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                        Case "NULL"

                            ' NULL is written as revoke, which removes any grant or deny the
                            ' principal holds on the object. Applying the grid therefore also
                            ' clears rights that show no mark.
                            QueryDirittoAlter = "revoke alter on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                    End Select

                    ' The text is built from bracketed names because grant, deny and revoke take
                    ' identifiers, which cannot be passed as parameters.
                    ComandoSQL = New SqlCommand(QueryDirittoAlter, ConnessioneSQL)

                    Try

                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception
                        SwErrore = True
                        StringaErrore = ex.Message
                    End Try

                    ' MostraMsgBox controls only the message; the caller still learns of the
                    ' failure through the False return.
                    If SwErrore = True Then
                        If MostraMsgBox = True Then
                            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If

                End If

                If SwErrore = False Then

                    ' Control has no type check, because every object type starts this cell as
                    ' NULL.
                    Select Case UCase(DirittoControl)

                        Case "GRANT"

                            QueryDirittoControl = "grant control on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal)

                        Case "GRANT_WGO"

                            'Operazione consentita solo su oggetto di tipo tabella
                            QueryDirittoControl = "grant control on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " with grant option"

                        Case "DENY"

                            QueryDirittoControl = "deny control on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                        Case "NULL"

                            QueryDirittoControl = "revoke control on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                    End Select

                    ComandoSQL = New SqlCommand(QueryDirittoControl, ConnessioneSQL)

                    Try

                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception
                        SwErrore = True
                        StringaErrore = ex.Message
                    End Try

                    If SwErrore = True Then
                        If MostraMsgBox = True Then
                            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If

                End If

                If SwErrore = False Then
                    ' Delete, like Insert and Select, is written only for tables and views, the
                    ' types whose cell in that column starts as NULL.
                    If UCase(TipoOggettoDataBase) = "T" Or UCase(TipoOggettoDataBase) = "V" Then

                        Select Case UCase(DirittoDelete)

                            Case "GRANT"

                                QueryDirittoDelete = "grant delete on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal)

                            Case "GRANT_WGO"

                                QueryDirittoDelete = "grant delete on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " with grant option"

                            Case "DENY"

                                QueryDirittoDelete = "deny delete on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                            Case "NULL"

                                QueryDirittoDelete = "revoke delete on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                        End Select

                        ComandoSQL = New SqlCommand(QueryDirittoDelete, ConnessioneSQL)

                        Try

                            ComandoSQL.ExecuteNonQuery()

                        Catch ex As Exception
                            SwErrore = True
                            StringaErrore = ex.Message
                        End Try

                        If SwErrore = True Then
                            If MostraMsgBox = True Then
                                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If

                    End If
                End If

                If SwErrore = False Then
                    ' Execute is written only for stored procedures and functions, the two types
                    ' whose Execute cell is not IMPOSSIBILE.
                    If UCase(TipoOggettoDataBase) = "SP" Or UCase(TipoOggettoDataBase) = "F" Then

                        Select Case UCase(DirittoExecute)

                            Case "GRANT"

                                QueryDirittoExecute = "grant execute on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal)

                            Case "GRANT_WGO"

                                QueryDirittoExecute = "grant execute on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " with grant option"

                            Case "DENY"

                                QueryDirittoExecute = "deny execute on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                            Case "NULL"

                                QueryDirittoExecute = "revoke execute on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                        End Select

                        ComandoSQL = New SqlCommand(QueryDirittoExecute, ConnessioneSQL)

                        Try

                            ComandoSQL.ExecuteNonQuery()

                        Catch ex As Exception
                            SwErrore = True
                            StringaErrore = ex.Message
                        End Try

                        If SwErrore = True Then
                            If MostraMsgBox = True Then
                                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If

                    End If
                End If

                If SwErrore = False Then
                    If UCase(TipoOggettoDataBase) = "T" Or UCase(TipoOggettoDataBase) = "V" Then

                        Select Case UCase(DirittoInsert)

                            Case "GRANT"

                                QueryDirittoInsert = "grant insert on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal)

                            Case "GRANT_WGO"

                                QueryDirittoInsert = "grant insert on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " with grant option"

                            Case "DENY"

                                QueryDirittoInsert = "deny insert on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                            Case "NULL"

                                QueryDirittoInsert = "revoke insert on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                        End Select

                        ComandoSQL = New SqlCommand(QueryDirittoInsert, ConnessioneSQL)

                        Try

                            ComandoSQL.ExecuteNonQuery()

                        Catch ex As Exception
                            SwErrore = True
                            StringaErrore = ex.Message
                        End Try

                        If SwErrore = True Then
                            If MostraMsgBox = True Then
                                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If

                    End If
                End If

                If SwErrore = False Then
                    If UCase(TipoOggettoDataBase) = "T" Or UCase(TipoOggettoDataBase) = "F" Or UCase(TipoOggettoDataBase = "V") Then

                        Select Case UCase(DirittoReferences)

                            Case "GRANT"

                                QueryDirittoReferences = "grant references on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal)

                            Case "GRANT_WGO"

                                QueryDirittoReferences = "grant references on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " with grant option"

                            Case "DENY"

                                QueryDirittoReferences = "deny references on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                            Case "NULL"

                                QueryDirittoReferences = "revoke references on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                        End Select

                        ComandoSQL = New SqlCommand(QueryDirittoReferences, ConnessioneSQL)

                        Try

                            ComandoSQL.ExecuteNonQuery()

                        Catch ex As Exception
                            SwErrore = True
                            StringaErrore = ex.Message
                        End Try

                        If SwErrore = True Then
                            If MostraMsgBox = True Then
                                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If

                    End If
                End If

                If SwErrore = False Then
                    If UCase(TipoOggettoDataBase) = "T" Or UCase(TipoOggettoDataBase) = "V" Then

                        Select Case UCase(DirittoSelect)

                            Case "GRANT"

                                QueryDirittoSelect = "grant select on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal)

                            Case "GRANT_WGO"

                                QueryDirittoSelect = "grant select on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " with grant option"

                            Case "DENY"

                                QueryDirittoSelect = "deny select on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                            Case "NULL"

                                QueryDirittoSelect = "revoke select on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                        End Select

                        ComandoSQL = New SqlCommand(QueryDirittoSelect, ConnessioneSQL)

                        Try

                            ComandoSQL.ExecuteNonQuery()

                        Catch ex As Exception
                            SwErrore = True
                            StringaErrore = ex.Message
                        End Try

                        If SwErrore = True Then
                            If MostraMsgBox = True Then
                                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If

                    End If
                End If

                ' Take ownership and View definition are written for every object type, since no
                ' type marks them IMPOSSIBILE.
                If SwErrore = False Then

                    Select Case UCase(DirittoTakeOwnership)

                        Case "GRANT"

                            QueryDirittoTakeOwnership = "grant take ownership on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal)

                        Case "GRANT_WGO"

                            QueryDirittoTakeOwnership = "grant take ownership on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " with grant option"

                        Case "DENY"

                            QueryDirittoTakeOwnership = "deny take ownership on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                        Case "NULL"

                            QueryDirittoTakeOwnership = "revoke take ownership on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                    End Select

                    ComandoSQL = New SqlCommand(QueryDirittoTakeOwnership, ConnessioneSQL)

                    Try

                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception
                        SwErrore = True
                        StringaErrore = ex.Message
                    End Try

                    If SwErrore = True Then
                        If MostraMsgBox = True Then
                            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If

                End If

                If SwErrore = False Then
                    If UCase(TipoOggettoDataBase) = "T" Or UCase(TipoOggettoDataBase = "V") Then

                        Select Case UCase(DirittoUpdate)

                            Case "GRANT"

                                QueryDirittoUpdate = "grant update on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal)

                            Case "GRANT_WGO"

                                QueryDirittoUpdate = "grant update on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " with grant option"

                            Case "DENY"

                                QueryDirittoUpdate = "deny update on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                            Case "NULL"

                                QueryDirittoUpdate = "revoke update on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                        End Select

                        ComandoSQL = New SqlCommand(QueryDirittoUpdate, ConnessioneSQL)

                        Try

                            ComandoSQL.ExecuteNonQuery()

                        Catch ex As Exception
                            SwErrore = True
                            StringaErrore = ex.Message
                        End Try

                        If SwErrore = True Then
                            If MostraMsgBox = True Then
                                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        End If

                    End If
                End If

                ' View definition is the last right in column order, so a failure here still
                ' leaves the row's earlier statements applied.
                If SwErrore = False Then

                    Select Case UCase(DirittoViewDefinition)

                        Case "GRANT"

                            QueryDirittoViewDefinition = "grant view definition on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal)

                        Case "GRANT_WGO"

                            QueryDirittoViewDefinition = "grant view definition on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " with grant option"

                        Case "DENY"

                            QueryDirittoViewDefinition = "deny view definition on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                        Case "NULL"

                            QueryDirittoViewDefinition = "revoke view definition on " & DelimitaNome(NomeOggettoDataBase) & " to " & DelimitaNome(NomeOggetto_internal) & " cascade"

                    End Select

                    ComandoSQL = New SqlCommand(QueryDirittoViewDefinition, ConnessioneSQL)

                    Try

                        ComandoSQL.ExecuteNonQuery()

                    Catch ex As Exception
                        SwErrore = True
                        StringaErrore = ex.Message
                    End Try

                    If SwErrore = True Then
                        If MostraMsgBox = True Then
                            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If

                End If

            Next

        Else
            ' The connection failed, so nothing is applied and False is returned.
            If MostraMsgBox = True Then
                MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

        ' Closed on both paths, after all rows or after the failed open.
        ConnessioneSQL.Close()

        ProgressBarApplicazioneDiritti.Value = 0

        ' False when the connection or any statement failed; True otherwise, including for an
        ' empty grid.
        If SwErrore = True Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Cycles a right cell through NULL, GRANT, GRANT_WGO, DENY and back to NULL, one step per
    ''' click. Each step updates the icon, the Tag and the tooltip together and raises
    ''' DatiModificati so the host learns of the change. A cell whose Tag matches none of these
    ''' four, such as an IMPOSSIBILE cell, is left as it is.
    ''' </summary>
    Private Sub GrigliaDati_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GrigliaDatiPermessi.CellMouseClick

        Dim CellaCorrente As DataGridViewCell
        Dim ImageCellCorrente As DataGridViewImageCell
        Dim ProtectType As String

        ' Header clicks arrive with a negative index and are ignored.
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then

            ' The state is taken from the cell's Tag, the same string that ImpostaDiritti turns
            ' into a statement.
            Select Case CType(GrigliaDatiPermessi.Item(e.ColumnIndex, e.RowIndex).Tag, String)

                Case "GRANT"                'Passaggio da grant a grant with grant

                    ProtectType = "GRANT_WGO"
                    CellaCorrente = GrigliaDatiPermessi.Item(e.ColumnIndex, e.RowIndex)
                    ImageCellCorrente = CellaCorrente
                    ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_GRANT_WITH_GRANT)
                    CellaCorrente.Tag = ProtectType
                    ImageCellCorrente.ToolTipText = "Grant with grant"
                    ' Raised only after the Tag has changed, so a host reacting to the event sees
                    ' the new state.
                    RaiseEvent DatiModificati()

                Case "GRANT_WGO"            'Passaggio da grant with grant a deny

                    ProtectType = "DENY"
                    CellaCorrente = GrigliaDatiPermessi.Item(e.ColumnIndex, e.RowIndex)
                    ImageCellCorrente = CellaCorrente
                    ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_DENY)
                    CellaCorrente.Tag = ProtectType
                    ImageCellCorrente.ToolTipText = "Deny"
                    RaiseEvent DatiModificati()

                Case "DENY"                 'Passaggio da deny a null

                    ProtectType = "NULL"
                    CellaCorrente = GrigliaDatiPermessi.Item(e.ColumnIndex, e.RowIndex)
                    ImageCellCorrente = CellaCorrente
                    ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_NULL)
                    CellaCorrente.Tag = ProtectType
                    ' The NULL state has an empty tooltip.
                    ImageCellCorrente.ToolTipText = ""
                    RaiseEvent DatiModificati()

                Case "NULL"                 'Passaggio da null a grant (!!! SOLO AD UNA DIREZIONE !!!)

                    ProtectType = "GRANT"
                    CellaCorrente = GrigliaDatiPermessi.Item(e.ColumnIndex, e.RowIndex)
                    ImageCellCorrente = CellaCorrente
                    ImageCellCorrente.Value = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_DIRITTO_GRANT)
                    CellaCorrente.Tag = ProtectType
                    ImageCellCorrente.ToolTipText = "Grant"
                    RaiseEvent DatiModificati()

            End Select

        End If

    End Sub

End Class
