' A child window for loading an external data file into a grid of records. ShowNoDialogConDati
' must be the entry point: it sets up the stored-procedure and icon helpers once, keeps the file
' stream, the file names and the caller's progress bar, builds the transfer reason text, shows the
' window and then calls CaricaDati. While SwAggiornamentoInEsecuzione is True, EseguiClosing
' refuses to close the window and can only raise SwInterruzioneUtente. EseguiLoad maximizes the
' window and empties the grid.
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.RestrizioneAccessoDatiAziende.RestrizioneADA
Imports LanleRix.IconeHardware.Icone
Imports LanleRix.Configurazione.ConnessioneSQLServer
Imports LanleRix.TrasferimentiEsterni.ParametriTrasferimenti
Imports LanleRix.DLL.AmbitoDLL
Imports LanleRix.ImageControls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormCaricamentoDatiTabellaLogEreditato302
    Inherits LanleRix.FormMDIChildGenerico

    ''' <summary>
    ''' Guard for InizializzaControllo, so its setup runs only on the first call for this form
    ''' instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    Private TitoloFinestra_internal As String = ""

    ''' <summary>
    ''' While True, EseguiClosing cancels every close request.
    ''' </summary>
    Private SwAggiornamentoInEsecuzione As Boolean = False
    ''' <summary>
    ''' Set only when the user confirms the interruption in EseguiClosing; the window still stays
    ''' open.
    ''' </summary>
    Private SwInterruzioneUtente As Boolean = False
    Private NomeFileBinarioCompleto As String
    Private NomeFileBinario As String    'Nome del file importato
    Private FileBinario As IO.Stream
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Built as resource text plus the quoted file name, e.g. NomeFileBin "dati.bin" gives the text
    ''' followed by " 'dati.bin'".
    ''' </summary>
    Private CausaleTrasferimentoMemorizzata As String

    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private Icone_internal As LanleRix.IconeHardware.Icone

    Private SwNonMostrarePiùDialogPostazioneSimile As Boolean = False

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCaricamentoDatiTabellaLogEreditato302))
        Me.ImageListHardwareIgnoto = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'ImageListHardwareIgnoto
        '
        Me.ImageListHardwareIgnoto.ImageStream = CType(resources.GetObject("ImageListHardwareIgnoto.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListHardwareIgnoto.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ImageListHardwareIgnoto.Images.SetKeyName(0, "")
        '
        'FormCaricamentoDatiTabellaLogEreditato302
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(492, 323)
        Me.Name = "FormCaricamentoDatiTabellaLogEreditato302"
        Me.Text = "Caricamento dati esterni"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageListHardwareIgnoto As System.Windows.Forms.ImageList

    ''' <summary>
    ''' Show comes before CaricaDati so the window is already visible while loading runs. The form
    ''' keeps a reference to the caller's progress bar, not a new one.
    ''' </summary>
    Public Sub ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String, ByVal FileBin As IO.Stream, ByVal NomeFileBinCompleto As String, ByVal NomeFileBin As String)
        InizializzaControllo(Server, DataBase, ConnTimeOut)
        NomeFileBinarioCompleto = NomeFileBinCompleto
        NomeFileBinario = NomeFileBin
        FileBinario = FileBin

        ProgressBarCaricamentoDati = ProgressBarCaricamento

        TitoloFinestra_internal = Titolo

        CausaleTrasferimentoMemorizzata = My.Resources.Trasferimento_a_causa_di_caricamento_file_di_dati_esterni & " '" + NomeFileBinario + "'"

        MyBase.Show()

        CaricaDati()
    End Sub

    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        ' Later calls are ignored, even with a different server, database or timeout.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' The SP helper receives only the timeout; the server and database names are kept in
            ' separate fields.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            Icone_internal = New LanleRix.IconeHardware.Icone
        End If
    End Sub

    Private Sub FormCaricamentoDatiTabellaLogEreditato302_Load(ByVal sender As Object,
                                                               ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()
    End Sub
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Caricamento_dati_esterni
    End Sub

    Public Overrides Sub EseguiClosing(ByVal sender As Object,
                                       ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        ' Cancel is set whatever the answer is. Yes only raises SwInterruzioneUtente, so the
        ' running update has to notice the flag and finish before a later close can succeed.
        If SwAggiornamentoInEsecuzione Then
            If MsgBox(My.Resources.Vuoi_interrompere_il_processo_di_aggiornamento, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                SwInterruzioneUtente = True
            End If

            e.Cancel = True
            Exit Sub
        End If
    End Sub

    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()
        ' The Tag identifies which kind of MDI child this window is.
        Me.Tag = TipoMDIChild.ELENCO_IMPORTA_ORGANIZZAZIONE

        CalcolaDimensioniInizialiFinestra()

        ' Maximized after CalcolaDimensioniInizialiFinestra, so the window opens full size.
        Me.WindowState = FormWindowState.Maximized
        GrigliaDatiVB.Visible = True
        GrigliaDatiVB.Rows.Clear()
    End Sub

End Class
