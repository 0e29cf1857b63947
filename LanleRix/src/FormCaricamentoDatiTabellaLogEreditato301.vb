' An MDI child window that loads an external data file, given as an open stream, and shows its
' rows in the inherited grid. ShowNoDialogConDati is the entry point: it stores the server,
' database, timeout, file names, stream, progress bar and title in fields, then shows the form and
' calls CaricaDati. The two flags coordinate the load with closing: while an update is running,
' any close attempt is cancelled, and the user can only request an interruption.
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormCaricamentoDatiTabellaLogEreditato301
    Inherits FormMDIChildGenerico

    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' While True, EseguiClosing cancels every close attempt.
    ''' </summary>
    Private SwAggiornamentoInEsecuzione As Boolean = False
    ''' <summary>
    ''' Set True when the user answers Yes to the interruption prompt during an update.
    ''' </summary>
    Private SwInterruzioneUtente As Boolean = False
    Private NomeFileBinarioCompleto As String
    Private NomeFileBinario As String
    Private FileBinario As Stream
    Private ProgressBarCaricamentoDati As ProgressBar
    Private CausaleTrasferimentoMemorizzata As String
    Private SwNonMostrarePiùDialogPostazioneSimile As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCaricamentoDatiTabellaLogEreditato301))
        Me.ImageListHardwareIgnoto = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'ImageListHardwareIgnoto
        '
        Me.ImageListHardwareIgnoto.ImageStream = CType(resources.GetObject("ImageListHardwareIgnoto.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListHardwareIgnoto.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListHardwareIgnoto.Images.SetKeyName(0, "")
        '
        'FormCaricamentoDatiTabellaLogEreditato301
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(492, 323)
        Me.Name = "FormCaricamentoDatiTabellaLogEreditato301"
        Me.Text = "Caricamento dati esterni"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListHardwareIgnoto As System.Windows.Forms.ImageList

    Public Sub ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, _
                    ByVal ConnTimeOut As Short, ByRef ProgressBarCaricamento As ProgressBar, _
                    ByVal Titolo As String, FileBin As Stream, NomeFileBinCompleto As String, NomeFileBin As String)
        NomeServer_internal = Server
        NomeDataBase_internal = DataBase
        ConnectionTimeOut_internal = ConnTimeOut
        NomeFileBinarioCompleto = NomeFileBinCompleto
        NomeFileBinario = NomeFileBin
        FileBinario = FileBin
        ProgressBarCaricamentoDati = ProgressBarCaricamento
        TitoloFinestra_internal = Titolo

        ' Transfer reason is the localized resource text plus the short file name in single
        ' quotes, e.g. "a.bin" gives "<text> 'a.bin'".
        CausaleTrasferimentoMemorizzata = My.Resources.Trasferimento_a_causa_di_caricamento_file_di_dati_esterni & " '" & NomeFileBinario & "'"

        ' Shown before loading starts, so the window is already visible while CaricaDati runs.
        Show()
        CaricaDati()

    End Sub
    Private Sub FormCaricamentoDatiTabellaLogEreditato301_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    Public Sub GlobalizzaControlli()

        ' Replaces the designer's fixed title with the localized resource text.
        Me.Text = My.Resources.Caricamento_dati_esterni

    End Sub



    Public Overrides Sub EseguiClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        If SwAggiornamentoInEsecuzione Then
            If MsgBox(My.Resources.Vuoi_interrompere_il_processo_di_aggiornamento, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                SwInterruzioneUtente = True
            End If
            ' Cancelled whatever the answer; Yes only raises the flag, so the form stays open
            ' while the update runs.
            e.Cancel = True
        End If
    End Sub

    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        Tag = TipoMDIChild.ELENCO_IMPORTA_ORGANIZZAZIONE
        CalcolaDimensioniInizialiFinestra()
        ' Maximized, with the grid shown and emptied, before any rows are loaded.
        Me.WindowState = FormWindowState.Maximized
        GrigliaDatiVB.Visible = True
        GrigliaDatiVB.Rows.Clear()
    End Sub


End Class
