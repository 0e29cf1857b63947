' Loads an external binary data file inside an MDI child form. ShowNoDialogConDati is the entry
' point: it stores the server, database, timeout, stream, file names and the caller's progress bar
' in fields, builds the transfer reason text, shows the form and then calls CaricaDati, so every
' field is set before loading starts. While SwAggiornamentoInEsecuzione is True, closing is
' refused, and the user's answer only sets SwInterruzioneUtente. EseguiLoad maximizes the window
' and empties GrigliaDatiVB.
Imports LanleRix.ModuliComuni
Imports LanleRix.Alloggio
Imports LanleRix.Forms
Imports LanleRix.Registry
Imports LanleRix.MessaggiPerilUtente
Imports LanleRix.Database.Comune

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormCaricamentoDatiTabellaLogEreditato250
    Inherits FormMDIChildGenerico

    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' When True, EseguiClosing refuses to close the form.
    ''' </summary>
    Private SwAggiornamentoInEsecuzione As Boolean = False
    Private SwInterruzioneUtente As Boolean = False 'flag che segnala che l'utente ha premuto il bottone di interruzione
    Private NomeFileBinarioCompleto As String
    Private NomeFileBinario As String
    Private FileBinario As IO.Stream
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Rebuilt on each ShowNoDialogConDati call from the resource text plus the quoted short file
    ''' name; for example, the name dati.bin adds ' 'dati.bin'' after the resource text.
    ''' </summary>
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCaricamentoDatiTabellaLogEreditato250))
        Me.ImageListHardwareIgnoto = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'ImageListHardwareIgnoto
        '
        Me.ImageListHardwareIgnoto.ImageStream = CType(resources.GetObject("ImageListHardwareIgnoto.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListHardwareIgnoto.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListHardwareIgnoto.Images.SetKeyName(0, "")
        '
        'FormCaricamentoDatiTabellaLogEreditato250
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(492, 323)
        Me.Name = "FormCaricamentoDatiTabellaLogEreditato250"
        Me.Text = "Caricamento dati esterni"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ImageListHardwareIgnoto As System.Windows.Forms.ImageList

    Public Sub ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String, ByVal FileBin As IO.Stream, ByVal NomeFileBinCompleto As String, ByVal NomeFileBin As String)
        ' Reset on every call so a choice made during an earlier load does not carry over.
        SwNonMostrarePiùDialogPostazioneSimile = False
        NomeServer_internal = Server
        NomeDataBase_internal = DataBase
        ConnectionTimeOut_internal = ConnTimeOut
        NomeFileBinarioCompleto = NomeFileBinCompleto
        NomeFileBinario = NomeFileBin
        FileBinario = FileBin
        ProgressBarCaricamentoDati = ProgressBarCaricamento
        TitoloFinestra_internal = Titolo
        CausaleTrasferimentoMemorizzata = My.Resources.Trasferimento_a_causa_di_caricamento_file_di_dati_esterni & " '" & NomeFileBinario & "'"
        ' Show runs before CaricaDati, so the form is visible while loading runs within this same
        ' call.
        Show()
        CaricaDati()
    End Sub

    Private Sub FormCaricamentoDatiTabellaLogEreditato250_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()
    End Sub

    Public Sub GlobalizzaControlli()
        Text = My.Resources.Caricamento_dati_esterni & " - 250"
    End Sub


    'Evento chiusura form
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)
        If SwAggiornamentoInEsecuzione Then
            ' Answering Yes only raises the interruption flag.
            If MsgBox(My.Resources.Vuoi_interrompere_il_processo_di_aggiornamento, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                SwInterruzioneUtente = True
            End If
            ' The close is cancelled whatever the answer, so the form stays open while the update
            ' is running.
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()
        Tag = TipoMDIChild.ELENCO_IMPORTA_ORGANIZZAZIONE
        CalcolaDimensioniInizialiFinestra()
        WindowState = Windows.Forms.FormWindowState.Maximized
        GrigliaDatiVB.Visible = True
        GrigliaDatiVB.Rows.Clear()
    End Sub

End Class
