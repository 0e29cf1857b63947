' A maximized MDI child window that stores the caller's server, database, timeout, file stream,
' file names and progress bar, shows itself without blocking, and then calls CaricaDati in the
' same call. While SwAggiornamentoInEsecuzione is set, any attempt to close the window is
' cancelled, and a Yes answer to the prompt only raises SwInterruzioneUtente.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormCaricamentoDatiTabellaLogEreditato300
    Inherits FormMDIChildGenerico

#Region "Proprieta' e variabili della classe"

    Private TitoloFinestra_internal As String = ""

    ''' <summary>
    ''' EseguiClosing reads this flag to decide whether closing must be blocked.
    ''' </summary>
    Private SwAggiornamentoInEsecuzione As Boolean = False
    ''' <summary>
    ''' Set only by EseguiClosing after the user confirms; the window itself is not closed.
    ''' </summary>
    Private SwInterruzioneUtente As Boolean = False

    Private NomeFileBinarioCompleto As String
    Private NomeFileBinario As String
    Private FileBinario As IO.Stream

    Private ProgressBarCaricamentoDati As ProgressBar

    Private CausaleTrasferimentoMemorizzata As String

    Private SwNonMostrarePiùDialogPostazioneSimile As Boolean = False

#End Region

#Region "Interfaccia della classe"

    Public Sub New()
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCaricamentoDatiTabellaLogEreditato300))
        Me.ImageListHardwareIgnoto = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'ImageListHardwareIgnoto
        '
        Me.ImageListHardwareIgnoto.ImageStream = CType(resources.GetObject("ImageListHardwareIgnoto.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListHardwareIgnoto.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListHardwareIgnoto.Images.SetKeyName(0, "")
        '
        'FormCaricamentoDatiTabellaLogEreditato300
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(492, 323)
        Me.Name = "FormCaricamentoDatiTabellaLogEreditato300"
        Me.Text = "Caricamento dati esterni"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ImageListHardwareIgnoto As System.Windows.Forms.ImageList


    ''' <summary>
    ''' All fields are assigned before Show and CaricaDati, so both see the caller's values; Show
    ''' returns at once, so CaricaDati runs after the window appears.
    ''' </summary>
    Public Sub ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String, ByVal FileBin As IO.Stream, ByVal NomeFileBinCompleto As String, ByVal NomeFileBin As String)

        NomeServer_internal = Server
        NomeDataBase_internal = DataBase
        ConnectionTimeOut_internal = ConnTimeOut
        NomeFileBinarioCompleto = NomeFileBinCompleto
        NomeFileBinario = NomeFileBin
        FileBinario = FileBin
        ProgressBarCaricamentoDati = ProgressBarCaricamento
        TitoloFinestra_internal = Titolo

        ' Appends the short file name in single quotes to the localized reason text, e.g. data.bin
        ' gives the text followed by 'data.bin'.
        CausaleTrasferimentoMemorizzata = My.Resources.Trasferimento_a_causa_di_caricamento_file_di_dati_esterni & " '" & NomeFileBinario & "'"

        MyBase.Show()

        CaricaDati()

    End Sub

    Private Sub FormCaricamentoDatiTabellaLogEreditato300_Load(sender As Object, e As EventArgs) Handles Me.Load

        GlobalizzaControlli()

    End Sub

    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Caricamento_dati_esterni

    End Sub

    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        ' The base runs first, so the check below can still force Cancel to True.
        MyBase.EseguiClosing(sender, e)

        If SwAggiornamentoInEsecuzione Then
            If MsgBox(My.Resources.Vuoi_interrompere_il_processo_di_aggiornamento, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                SwInterruzioneUtente = True
            End If
            ' Cancelled whatever the answer, so the window stays open during an update.
            e.Cancel = True
        End If

    End Sub

    Public Overrides Sub EseguiLoad()

        MyBase.EseguiLoad()

        Me.Tag = TipoMDIChild.ELENCO_IMPORTA_ORGANIZZAZIONE

        CalcolaDimensioniInizialiFinestra()

        Me.WindowState = FormWindowState.Maximized

        GrigliaDatiVB.Visible = True

        ' Clears any existing rows so the grid starts empty.
        GrigliaDatiVB.Rows.Clear()

    End Sub

#End Region

End Class
