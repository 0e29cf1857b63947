' Shows a modal tool window holding a tree with one root node for a server and database, and a
' child node for each row of the Organizzazioni table, sorted by description. ShowDialogConDati
' copies its arguments into the form's fields and then calls ShowDialog. ShowDialog raises Load,
' which calls CaricaStruttura, which tests the connection and then calls CaricaOrganizzazioni. So
' the fields must be filled before the dialog opens. Each organization node is then handed to a
' further loader chosen by the tree type.
Imports System.Data.SqlClient

Partial Public Class FormQueryRentadorNuovoComponente
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first, because it creates Albero, ButtonAnnulla and the panel
    ''' that every other method touches.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only on a managed dispose, and only when the designer created a container, are the
        ' contained components released; the base form then releases the controls.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Its DialogResult is Cancel and it is also the form's CancelButton, so pressing Esc or
    ''' clicking it ends ShowDialog.
    ''' </summary>
    Friend WithEvents ButtonAnnulla As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanelDestra As System.Windows.Forms.FlowLayoutPanel
    ''' <summary>
    ''' Each node's Tag holds a TipoNodo that carries the server, database and, for organizations,
    ''' the organization's SID; the loading code reads and compares these values.
    ''' </summary>
    Friend WithEvents Albero As System.Windows.Forms.TreeView

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormQueryRentadorNuovoComponente))
        Me.Albero = New System.Windows.Forms.TreeView()
        Me.ButtonAnnulla = New System.Windows.Forms.Button()
        Me.FlowLayoutPanelDestra = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanelDestra.SuspendLayout()
        Me.SuspendLayout()
        '
        'Albero
        '
        resources.ApplyResources(Me.Albero, "Albero")
        Me.Albero.BackColor = System.Drawing.Color.White
        Me.Albero.Name = "Albero"
        '
        'ButtonAnnulla
        '
        resources.ApplyResources(Me.ButtonAnnulla, "ButtonAnnulla")
        Me.ButtonAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonAnnulla.Name = "ButtonAnnulla"
        '
        'FlowLayoutPanelDestra
        '
        resources.ApplyResources(Me.FlowLayoutPanelDestra, "FlowLayoutPanelDestra")
        Me.FlowLayoutPanelDestra.Controls.Add(Me.ButtonAnnulla)
        Me.FlowLayoutPanelDestra.Name = "FlowLayoutPanelDestra"
        '
        'FormQueryRentadorNuovoComponente
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonAnnulla
        Me.Controls.Add(Me.FlowLayoutPanelDestra)
        Me.Controls.Add(Me.Albero)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormQueryRentadorNuovoComponente"
        Me.ShowInTaskbar = False
        Me.FlowLayoutPanelDestra.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Close ends the modal loop started in ShowDialogConDati, which then returns
    ''' EsitoForm_internal.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        Me.Close()
    End Sub

    ''' <summary>
    ''' The caller's progress bar is kept by reference in a field, so CaricaOrganizzazioni can show
    ''' it, fill it and hide it again while the tree loads; Nothing means no progress is shown.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, _
                                      ByVal TipoAlberoVisualizzato As TipoAlbero, ByVal NodoPadre As TreeNode, _
                                      ByRef ProgressBarCaricamentoDati As ProgressBar) As Boolean

        Dim SP_Locale As New StoredProcedures.SP(ConnectionTimeOut)

        Me.NomeServer_internal = NomeServer
        Me.NomeDataBase_internal = NomeDataBase
        Me.ConnectionTimeOut_internal = ConnectionTimeOut
        ' The database version is read here, before the dialog opens, because the TECNICI branch
        ' in CaricaOrganizzazioni compares it with 3.5.0 to pick which loader to call.
        Me.VersioneDataBase_internal = SP_Locale.VersioneRidottaDatabase(NomeServer, NomeDataBase)
        Me.TipoAlberoVisualizzato_internal = TipoAlberoVisualizzato
        Me.NodoPadre_internal = NodoPadre
        Me.ProgressBarCaricamentoDati_internal = ProgressBarCaricamentoDati

        ' ShowDialog blocks until the form closes; during it, Load fires and builds the tree from
        ' the fields set above.
        Me.ShowDialog()

        ' Whatever value EsitoForm_internal holds when the dialog closes becomes the method's
        ' result; it starts as False.
        Return Me.EsitoForm_internal
    End Function

    Dim NomeServer_internal As String = ""
    Dim NomeDataBase_internal As String = ""
    ''' <summary>
    ''' This timeout is passed to every StoredProcedures.SP that the loaders create, so all
    ''' connections opened by the form use the caller's value.
    ''' </summary>
    Dim ConnectionTimeOut_internal As Short = 30
    Dim VersioneDataBase_internal As Version
    ''' <summary>
    ''' Decides which TipoNodo kind new organization nodes get and which child loader runs for each
    ''' of them.
    ''' </summary>
    Dim TipoAlberoVisualizzato_internal As TipoAlbero = New TipoAlbero
    Dim NodoPadre_internal As TreeNode
    Dim EsitoForm_internal As Boolean = False
    ''' <summary>
    ''' Supplies the ImageList for the tree, and the icon keys whose positions are looked up with
    ''' IndexOfKey.
    ''' </summary>
    Dim Icone_internal As LanleRix.IconeHardware.Icone = New LanleRix.IconeHardware.Icone
    Dim ProgressBarCaricamentoDati_internal As ProgressBar

    ''' <summary>
    ''' Runs inside ShowDialog, after ShowDialogConDati has set the connection fields that
    ''' CaricaStruttura reads.
    ''' </summary>
    Private Sub FormQueryRentadorNuovoComponente_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.GlobalizzaControlli()

        ' The ImageList must be set before any node is added, because each node stores an image
        ' position taken from this same list.
        Me.Albero.ImageList = Me.Icone_internal.ImageListDinamica

        ' These values are set in Load, after InitializeComponent has applied the resources, so
        ' they replace the panel's designed size and position at run time.
        FlowLayoutPanelDestra.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        FlowLayoutPanelDestra.Padding = New Padding(4)
        FlowLayoutPanelDestra.Height = 40
        FlowLayoutPanelDestra.Width = 112
        FlowLayoutPanelDestra.Top = 328
        FlowLayoutPanelDestra.Left = 208
        FlowLayoutPanelDestra.BackColor = Color.Transparent

        Me.CaricaStruttura(Me.NomeServer_internal, Me.NomeDataBase_internal)

    End Sub

    ''' <summary>
    ''' Takes the caption and button text from My.Resources, so they follow the resource culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Nuovo_componente
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub Albero_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Albero.AfterSelect
    End Sub

    ''' <summary>
    ''' Adds exactly one root node labelled server\database in both outcomes; only a successful
    ''' connection test goes on to load the organizations.
    ''' </summary>
    Private Sub CaricaStruttura(ByVal NomeServer As String, ByVal NomeDataBase As String)
        Dim Padre As TreeNode

        '*************************************************************************************
        '            PRIMA DI VISUALIZZARE LA STRUTTURA DI QUESTO SERVER
        '               VERIFICA CHE ESISTA PRIMA LA CONNESSIONE
        '*************************************************************************************

        Dim ErroreDiConnessione As Boolean = False
        Dim MessaggioErroreDiConnessione As String

        ' A new SP is built with the form's timeout so that the connection string it returns uses
        ' that value.
        Dim SP_Locale As New StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        Dim ConnessioneDatiPrimaria As New SqlConnection(SP_Locale.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ' The connection is opened only to test it and is closed straight away;
            ' CaricaOrganizzazioni opens its own connection.
            ConnessioneDatiPrimaria.Open()
        Catch excp As Exception
            ErroreDiConnessione = True
            MessaggioErroreDiConnessione = excp.Message
        End Try
        If ErroreDiConnessione = False Then
            ConnessioneDatiPrimaria.Close()

            ' Tag is typed Object, so the member assignments below are resolved at run time and
            ' depend on the Tag being a TipoNodo.
            Padre = Me.Albero.Nodes.Add(NomeServer & "\" & NomeDataBase)
            Padre.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_DB)
            Padre.Tag.NomeServer = NomeServer
            Padre.Tag.NomeDataBase = NomeDataBase
            ' IndexOfKey returns -1 if the key is not in the ImageList.
            Padre.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVER)
            Padre.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVER)

            'visualizzo le organizzazioni nel sistema
            Me.CaricaOrganizzazioni(Padre, Nothing)
        Else
            ' On failure the error text is shown first, and then the root is still added, with the
            ' forbidden-server icon and no children.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErroreDiConnessione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Padre = Me.Albero.Nodes.Add(NomeServer & "\" & NomeDataBase)
            Padre.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_DB)
            Padre.Tag.NomeServer = NomeServer
            Padre.Tag.NomeDataBase = NomeDataBase
            Padre.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVER_VIETATO)
            Padre.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_SERVER_VIETATO)
        End If
    End Sub

    ''' <summary>
    ''' Reads server and database from the parent node's Tag and lists the organizations under that
    ''' node. Existing children are matched by SID and renamed, and rows with no matching child are
    ''' added as new nodes. An error on the count query or the main query adds a red ACCESSO_NEGATO
    ''' child instead.
    ''' </summary>
    Private Sub CaricaOrganizzazioni(ByRef NodoPadre As TreeNode, ByVal NodoEspandi As TreeNode)
        Dim Figlio As New TreeNode
        Dim NomeServer As String, NomeDataBase As String, ConfigurazioneLanleRix As Integer, IndiceTastoBottoneSblocco As Long
        Dim TrovatoFiglio As Boolean, NodoCiclo As TreeNode
        Dim ConnessioneDati As SqlConnection
        Dim Comando As SqlCommand
        Dim Riga As SqlDataReader = Nothing
        Dim ErroreDiConnessione As Boolean = False, ErroreComando As Boolean = False, MessaggioErroreDiConnessione As String
        Dim stringaQuery As String = ""
        Dim SIDOrganizzazione As System.Guid
        Dim DescrizioneOrganizzazione As String
        Dim NumeroRecord As Long
        Dim ProgressBarVisibile As Boolean

        Dim SP_Locale As New StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        'ESPANSIONE DEL NODO
        'questa procedura viene richiamata dopo che e' stata richiamato il nodo prima della sua visualizzazione è viene stato aperto ma senza figli visualizzati
        'viene richiamato sempre, quindi c'é il problema dell'aggiornamento dell'albero; il controllo che viene eseguito è quello di cercare cio' che non trova
        'cioè bisogna eliminare cio' che non serve più e aggiornare i nomi, aggiungere i nuovi
        'in questo modo non lampeggia tutto e non si sposta niente!!!

        'NODO APERTO
        NodoPadre.Tag.NodoAperto = True
        ' The wait cursor and the BeginUpdate below are both undone in the Finally block.
        Me.Albero.Cursor = Cursors.WaitCursor
        ' BeginUpdate must be matched by EndUpdate in the Finally at the end, which also runs when
        ' a read fails, so the tree is not left frozen.
        Me.Albero.BeginUpdate()
        Try

        ' These reads happen inside the Try, so a bad Tag still reaches the Finally;
        ' ConnessioneDati may then still be Nothing, which is why the Finally checks it.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        ConnessioneDati = New SqlConnection(SP_Locale.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneDati.Open()
        Catch excp As Exception
            ErroreDiConnessione = True
            MessaggioErroreDiConnessione = excp.Message
        End Try
        If ErroreDiConnessione = False Then

            ' The count query runs only when a progress bar was supplied, since its only use is to
            ' set the bar's Maximum.
            If (Me.ProgressBarCaricamentoDati_internal Is Nothing) = False Then
                ProgressBarVisibile = True

                'recupero il numero di record presenti nella tabella
                '********************************************************************************
                '          CALCOLO IL NUMERO DI RECORD PRESENTI PER AGGIORNARMI
                '          LA PROGRESS BAR
                '********************************************************************************
                Me.ProgressBarCaricamentoDati_internal.Visible = True
                ' count(*) returns an int, which is why the value is read with GetInt32 below.
                stringaQuery = "Select count(*) as NumeroRecord"
                stringaQuery = stringaQuery & " from Organizzazioni"

                Comando = New SqlCommand(stringaQuery, ConnessioneDati)
                Try
                    Riga = Comando.ExecuteReader
                Catch excp As Exception
                    ErroreComando = True
                    MessaggioErroreDiConnessione = excp.Message
                End Try
                If ErroreComando = False Then
                    With Riga
                        ' When there are no rows the Maximum falls back to 0.
                        If .HasRows = True Then
                            .Read()
                            NumeroRecord = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed here, because the select below runs on the
                        ' same connection and a SqlConnection allows one open reader by default.
                        .Close()
                    End With
                Else
                    Figlio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Figlio.ForeColor = Color.Red
                    Figlio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE)
                    Figlio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    Figlio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If
            Else
                ' With no progress bar, ErroreComando is forced to False so the organization query
                ' below still runs.
                ProgressBarVisibile = False
                ErroreComando = False
            End If

            ' This is reached only when the count query succeeded or was skipped; a failed count
            ' has already added the ACCESSO_NEGATO node.
            If ErroreComando = False Then

                'aggiorno la progress bar
                If ProgressBarVisibile = True Then
                    ' IndiceTastoBottoneSblocco counts the rows read so far and sets the bar's
                    ' Value; it restarts at 0 on each call.
                    IndiceTastoBottoneSblocco = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = IndiceTastoBottoneSblocco
                End If

                'lancio la ricerca delle ORGANIZZAZIONI nel sistema
                stringaQuery = "Select SIDOrganizzazione, DescrizioneOrganizzazione"
                stringaQuery = stringaQuery & " from Organizzazioni"
                stringaQuery = stringaQuery & " order by DescrizioneOrganizzazione"

                Comando = New SqlCommand(stringaQuery, ConnessioneDati)
                Try
                    Riga = Comando.ExecuteReader
                Catch excp As Exception
                    ErroreComando = True
                    MessaggioErroreDiConnessione = excp.Message
                End Try
                If ErroreComando = False Then
                    With Riga
                        If .HasRows Then
                            Do While .Read

                                If ProgressBarVisibile = True Then
                                    IndiceTastoBottoneSblocco = IndiceTastoBottoneSblocco + 1
                                    ' The guard keeps Value within Maximum if rows appear between
                                    ' the count and the select. For example, with a count of 3 and
                                    ' 4 rows read, the values 1, 2 and 3 are set and the fourth
                                    ' row leaves the bar at 3.
                                    If IndiceTastoBottoneSblocco <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = IndiceTastoBottoneSblocco
                                    End If
                                End If

                                SIDOrganizzazione = .GetGuid(0)
                                ' Trim removes leading and trailing spaces, so padded descriptions
                                ' compare and display without them.
                                DescrizioneOrganizzazione = Trim(.GetString(1))

                                NodoCiclo = NodoPadre.FirstNode
                                TrovatoFiglio = False

                                ' When the parent has no children yet, each row is added directly
                                ' without searching.
                                If NodoPadre.FirstNode Is Nothing Then
                                    Figlio = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                    ' TipoAlberoVisualizzato_internal needs to be one of these six
                                    ' values, because the lines after the Select write members of
                                    ' Figlio.Tag.
                                    Select Case Me.TipoAlberoVisualizzato_internal
                                        Case TipoAlbero.MACRO_ORGANIZZAZIONI
                                            Figlio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_MACROSISTEMA)
                                        Case TipoAlbero.REGIONI
                                            Figlio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_AREA)
                                        Case TipoAlbero.TECNICI
                                            Figlio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_TECNICO)
                                        Case TipoAlbero.QG_FLAG1
                                            Figlio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_FLAG1)
                                        Case TipoAlbero.QG_FLAG2
                                            Figlio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_FLAG2)
                                        Case TipoAlbero.QG_FLAG3
                                            Figlio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_FLAG3)
                                    End Select
                                    Figlio.Tag.NomeServer = NomeServer
                                    Figlio.Tag.NomeDataBase = NomeDataBase
                                    Figlio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    Figlio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    Figlio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)

                                Else

                                    ' The loop runs once for each child, from the first index to
                                    ' the last, following NextNode. It does not stop at a match,
                                    ' so if two children share a SID, the last one becomes Figlio.
                                    ' GUIDs are compared through their string forms.
                                    For IndiceFiglio As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoCiclo.Tag.SIDOrganizzazione.ToString = SIDOrganizzazione.ToString Then
                                            TrovatoFiglio = True
                                            Figlio = NodoCiclo
                                            Figlio.Text = DescrizioneOrganizzazione
                                        End If
                                        NodoCiclo = NodoCiclo.NextNode
                                    Next

                                    ' A row whose SID matches no existing child is appended at the
                                    ' end of the parent's children. A renamed child stays where it
                                    ' is, so the tree does not reorder.
                                    If TrovatoFiglio = False Then
                                        Figlio = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                        Select Case Me.TipoAlberoVisualizzato_internal
                                            Case TipoAlbero.MACRO_ORGANIZZAZIONI
                                                Figlio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_MACROSISTEMA)
                                            Case TipoAlbero.REGIONI
                                                Figlio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_AREA)
                                            Case TipoAlbero.TECNICI
                                                Figlio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_TECNICO)
                                            Case TipoAlbero.QG_FLAG1
                                                Figlio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_FLAG1)
                                            Case TipoAlbero.QG_FLAG2
                                                Figlio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_FLAG2)
                                            Case TipoAlbero.QG_FLAG3
                                                Figlio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_FLAG3)
                                        End Select
                                        Figlio.Tag.NomeServer = NomeServer
                                        Figlio.Tag.NomeDataBase = NomeDataBase
                                        Figlio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        Figlio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                        Figlio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                    End If
                                End If

                                ' Both found and new nodes go to the child loader for the current
                                ' tree type; MACRO_ORGANIZZAZIONI has no case, so its nodes get no
                                ' children here.
                                Select Case Me.TipoAlberoVisualizzato_internal
                                    Case TipoAlbero.REGIONI
                                        Me.CaricaAreePrimoValore(Figlio)

                                    Case TipoAlbero.TECNICI
                                        ' Version comparison is by component: a database at 3.4.9
                                        ' takes the first branch, and one at 3.5.0 or later takes
                                        ' the second.
                                        If Me.VersioneDataBase_internal < New Version(3, 5, 0) Then
                                            Me.CaricaGruppiSupporto250PrimoValore(Figlio)
                                        Else
                                            Me.CaricaTipiGruppoSupporto1_350PrimoValore(Figlio)
                                        End If

                                    Case TipoAlbero.QG_FLAG1
                                        Me.CaricaTipiFlag1PrimoValore(Figlio)

                                    Case TipoAlbero.QG_FLAG2
                                        Me.CaricaTipiFlag2PrimoValore(Figlio)

                                    Case TipoAlbero.QG_FLAG3
                                        Me.CaricaTipiFlag3PrimoValore(Figlio)

                                End Select

                            Loop
                        End If
                        ' The reader is closed whether or not it returned rows; with no rows, the
                        ' parent's existing children are left as they were.
                        .Close()
                    End With
                Else
                    ' A failed organization query leaves a single red node with the forbidden icon
                    ' in place of the list.
                    Figlio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Figlio.ForeColor = Color.Red
                    Figlio.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE)
                    Figlio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    Figlio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                End If

            End If 'If ErroreComando=False then

        Else
            ' A failed connection adds no child and only shows the error message.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErroreDiConnessione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Cleanup runs on every path, including exceptions: the connection is closed if it was
        ' created, the bar is hidden only if this call showed it, and tree drawing and the cursor
        ' are restored.
        If ConnessioneDati IsNot Nothing Then ConnessioneDati.Close()
        If ProgressBarVisibile = True Then Me.ProgressBarCaricamentoDati_internal.Visible = False
        Me.Albero.EndUpdate()
        Me.Albero.Cursor = Cursors.Default
        End Try

    End Sub
End Class
