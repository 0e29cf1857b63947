''' <summary>
''' Notes page of the problem-type properties (Propriet_TipoProblema, tab TAB_PAGE_NOTE): shows and
''' edits the notes of the problem type, and who created and last changed it and when. Declared
''' nowhere in the repository; written from its caller and from its siblings
''' ControlloOggettoGenericoEreditatoNote350 (the notes page of the other objects) and
''' ControlloTipoProblemaDocumenti350 (a page on the same base class).
''' </summary>
Public Class ControlloTipoProblemaNote350
    Inherits _ControlloTipoProblemaGenerico350

    ' True while CaricaDati fills the box, so that loading is not reported as an edit.
    Private SwControlloInCaricamento_internal As Boolean = False

    ''' <summary>
    ''' The eight controls are built and placed in InitializeComponent; WithEvents is what lets the
    ''' Handles clause on TextBoxNote_TextChanged attach to the box.
    ''' </summary>
    Friend WithEvents LabelNote As System.Windows.Forms.Label
    Friend WithEvents TextBoxNote As System.Windows.Forms.TextBox
    Friend WithEvents LabelUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelDataUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreUltimaModifica As System.Windows.Forms.Label
    Friend WithEvents LabelCreazione As System.Windows.Forms.Label
    Friend WithEvents LabelDataCreazione As System.Windows.Forms.Label
    Friend WithEvents LabelOperatoreCreazione As System.Windows.Forms.Label

    Public Sub New()
        ' The base constructor runs first, then InitializeComponent adds this page's controls on
        ' top of whatever the base already holds.
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Dim ColoreEtichetta As Color = Color.FromArgb(255, 128, 128)
        Me.LabelNote = New System.Windows.Forms.Label()
        Me.LabelNote.Name = "LabelNote"
        Me.TextBoxNote = New System.Windows.Forms.TextBox()
        Me.TextBoxNote.Name = "TextBoxNote"
        Me.LabelUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelUltimaModifica.Name = "LabelUltimaModifica"
        Me.LabelDataUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelDataUltimaModifica.Name = "LabelDataUltimaModifica"
        Me.LabelOperatoreUltimaModifica = New System.Windows.Forms.Label()
        Me.LabelOperatoreUltimaModifica.Name = "LabelOperatoreUltimaModifica"
        Me.LabelCreazione = New System.Windows.Forms.Label()
        Me.LabelCreazione.Name = "LabelCreazione"
        Me.LabelDataCreazione = New System.Windows.Forms.Label()
        Me.LabelDataCreazione.Name = "LabelDataCreazione"
        Me.LabelOperatoreCreazione = New System.Windows.Forms.Label()
        Me.LabelOperatoreCreazione.Name = "LabelOperatoreCreazione"
        Me.SuspendLayout()

        Me.LabelNote.BackColor = ColoreEtichetta
        Me.LabelNote.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.LabelNote.SetBounds(8, 8, 630, 16)
        Me.TextBoxNote.Multiline = True
        Me.TextBoxNote.ScrollBars = ScrollBars.Vertical
        Me.TextBoxNote.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.TextBoxNote.SetBounds(8, 24, 630, 420)
        Me.LabelUltimaModifica.BackColor = ColoreEtichetta
        Me.LabelUltimaModifica.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.LabelUltimaModifica.SetBounds(8, 452, 150, 20)
        Me.LabelDataUltimaModifica.BorderStyle = BorderStyle.Fixed3D
        Me.LabelDataUltimaModifica.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.LabelDataUltimaModifica.SetBounds(166, 452, 200, 20)
        Me.LabelOperatoreUltimaModifica.BorderStyle = BorderStyle.Fixed3D
        Me.LabelOperatoreUltimaModifica.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.LabelOperatoreUltimaModifica.SetBounds(374, 452, 264, 20)
        Me.LabelCreazione.BackColor = ColoreEtichetta
        Me.LabelCreazione.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.LabelCreazione.SetBounds(8, 480, 150, 20)
        Me.LabelDataCreazione.BorderStyle = BorderStyle.Fixed3D
        Me.LabelDataCreazione.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        Me.LabelDataCreazione.SetBounds(166, 480, 200, 20)
        Me.LabelOperatoreCreazione.BorderStyle = BorderStyle.Fixed3D
        Me.LabelOperatoreCreazione.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.LabelOperatoreCreazione.SetBounds(374, 480, 264, 20)

        Me.Controls.AddRange(New Control() {Me.LabelNote, Me.TextBoxNote,
                                            Me.LabelUltimaModifica, Me.LabelDataUltimaModifica, Me.LabelOperatoreUltimaModifica,
                                            Me.LabelCreazione, Me.LabelDataCreazione, Me.LabelOperatoreCreazione})
        Me.Name = "ControlloTipoProblemaNote350"
        Me.Size = New System.Drawing.Size(646, 513)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>
    ''' Loads the notes and the creation and last-change stamps. As in
    ''' ControlloOggettoGenericoEreditatoNote350, DATA_DUMMY as the creation date marks a new
    ''' problem type: the current time and Windows user fill the stamps.
    ''' </summary>
    Public Sub CaricaDati(TipoAzione As TipoAzioneControllo, NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Int16,
                          SIDOrganizzazione As System.Guid, SIDTipoProblema1 As System.Guid, SIDTipoProblema2 As System.Guid, SIDTipoProblema3 As System.Guid,
                          NoteProblema As String, LoginOperatoreCreazione As String, DataCreazione As Date, LoginOperatoreModifica As String, DataModifica As Date)
        ' The Select further down reads TipoAzioneControllo_inherited, not the TipoAzione
        ' parameter, so it depends on the state this base call leaves behind.
        InizializzaControllo(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        ' RenderizzaControllo reads this flag to hide the not-initialized label and to mark the
        ' page as rendered.
        SwDatiCaricati_inherited = True
        SIDTipoProblema1_inherited = SIDTipoProblema1
        SIDTipoProblema2_inherited = SIDTipoProblema2
        SIDTipoProblema3_inherited = SIDTipoProblema3

        ' Assigning TextBoxNote.Text raises TextChanged, so the flag must be set before that
        ' assignment, or loading would be reported to the base class as a user edit.
        SwControlloInCaricamento_internal = True
        TextBoxNote.Text = NoteProblema
        If DataCreazione <> DATA_DUMMY Then
            LabelDataUltimaModifica.Text = Format(DataModifica, FormatoDataOraLunga)
            LabelOperatoreUltimaModifica.Text = LoginOperatoreModifica
            LabelDataCreazione.Text = Format(DataCreazione, FormatoDataOraLunga)
            LabelOperatoreCreazione.Text = LoginOperatoreCreazione
        Else
            LabelDataUltimaModifica.Text = Format(Now, FormatoDataOraLunga)
            ' The operator is written as domain, backslash and user name, so a user op on domain
            ' DOM shows as DOM\op.
            LabelOperatoreUltimaModifica.Text = System.Environment.UserDomainName & "\" & System.Environment.UserName
            LabelDataCreazione.Text = Format(Now, FormatoDataOraLunga)
            LabelOperatoreCreazione.Text = System.Environment.UserDomainName & "\" & System.Environment.UserName
        End If

        Select Case TipoAzioneControllo_inherited
            ' The read-only modes leave the notes unchangeable, as the other pages do.
            Case TipoAzioneControllo.VISUALIZZA, TipoAzioneControllo.VISUALIZZA_REPORT, TipoAzioneControllo.REPORT
                ' Other modes leave ReadOnly as it already is.
                TextBoxNote.ReadOnly = True
        End Select
        ' The flag is cleared only after every programmatic change, so from here on, typing in the
        ' box raises the change event.
        SwControlloInCaricamento_internal = False

        ' The page renders at once only when the base flag asks for it.
        If SwControlloDaRenderizzare_inherited Then RenderizzaControllo()
    End Sub

    Public Overrides Sub RenderizzaControllo()
        ' The base class renders first; this page then sets the not-initialized label and the
        ' rendered flag from whether data has been loaded.
        Call MyBase.RenderizzaControllo()
        ' Until CaricaDati has run there is nothing to show, so the not-initialized label stays.
        Me.LabelControlloNonInizializzato.Visible = Not SwDatiCaricati_inherited
        SwControlloRenderizzato_inherited = SwDatiCaricati_inherited
    End Sub

    ''' <summary>
    ''' The notes as they stand in the box, unsaved edits included.
    ''' </summary>
    Public ReadOnly Property NoteProblema As String
        Get
            Return TextBoxNote.Text
        End Get
    End Property

    Private Sub TextBoxNote_TextChanged(sender As Object, e As System.EventArgs) Handles TextBoxNote.TextChanged
        ' Edits are passed on to the base class, except while CaricaDati is filling the box.
        If Not SwControlloInCaricamento_internal Then
            EseguiEventoClasseBaseValoriModificati()
        End If
    End Sub

    Private Sub ControlloTipoProblemaNote350_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        LabelNote.Text = My.Resources.Note
        LabelUltimaModifica.Text = My.Resources.Data_ultima_modifica
        LabelCreazione.Text = My.Resources.Data_creazione
        ' The pink background set in InitializeComponent lasts only until Load, which switches it
        ' to transparent once the captions come from the resources.
        LabelNote.BackColor = Color.Transparent
        LabelUltimaModifica.BackColor = Color.Transparent
        LabelCreazione.BackColor = Color.Transparent
        TextBoxNote.TabIndex = 1
    End Sub
End Class
