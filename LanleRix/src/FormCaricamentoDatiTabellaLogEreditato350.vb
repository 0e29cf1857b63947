' Hosts an MDI child form that loads external data from a binary stream the caller supplies.
' ShowNoDialogConDati is the entry point: it runs the one-time setup of connection settings and
' the stored-procedure helper, then stores the stream, file name, progress bar and title. Next it
' copies the images of the two hidden picture boxes into memory streams, shows the form without
' blocking, and calls CaricaDati. While the update flag is set, EseguiClosing refuses to close the
' window and can only record that the user asked to stop.
Imports System.Data.SqlClient
Imports LanleRix.Struttura
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliGenerazioneProgetti
Imports LanleRix.Forms
Imports LanleRix.ModuliStampaLocaleReportistica
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliConnettoreLanleRixService


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormCaricamentoDatiTabellaLogEreditato350
    Inherits LanleRix.FormMDIChildGenerico

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit Dispose, not from finalization.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCaricamentoDatiTabellaLogEreditato350))
        Me.PictureBoxImmagineUtentePredefinito = New System.Windows.Forms.PictureBox()
        Me.PictureBoxImmagineTipoHardwarePredefinito = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBoxImmagineUtentePredefinito, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxImmagineTipoHardwarePredefinito, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBoxImmagineUtentePredefinito
        '
        Me.PictureBoxImmagineUtentePredefinito.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxImmagineUtentePredefinito.Image = CType(resources.GetObject("PictureBoxImmagineUtentePredefinito.Image"), System.Drawing.Image)
        Me.PictureBoxImmagineUtentePredefinito.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxImmagineUtentePredefinito.Location = New System.Drawing.Point(210, 125)
        Me.PictureBoxImmagineUtentePredefinito.Name = "PictureBoxImmagineUtentePredefinito"
        Me.PictureBoxImmagineUtentePredefinito.Size = New System.Drawing.Size(70, 67)
        Me.PictureBoxImmagineUtentePredefinito.TabIndex = 106
        Me.PictureBoxImmagineUtentePredefinito.TabStop = False
        Me.PictureBoxImmagineUtentePredefinito.Visible = False
        '
        'PictureBoxImmagineTipoHardwarePredefinito
        '
        Me.PictureBoxImmagineTipoHardwarePredefinito.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxImmagineTipoHardwarePredefinito.Image = CType(resources.GetObject("PictureBoxImmagineTipoHardwarePredefinito.Image"), System.Drawing.Image)
        Me.PictureBoxImmagineTipoHardwarePredefinito.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBoxImmagineTipoHardwarePredefinito.Location = New System.Drawing.Point(312, 128)
        Me.PictureBoxImmagineTipoHardwarePredefinito.Name = "PictureBoxImmagineTipoHardwarePredefinito"
        Me.PictureBoxImmagineTipoHardwarePredefinito.Size = New System.Drawing.Size(24, 24)
        Me.PictureBoxImmagineTipoHardwarePredefinito.TabIndex = 107
        Me.PictureBoxImmagineTipoHardwarePredefinito.TabStop = False
        Me.PictureBoxImmagineTipoHardwarePredefinito.Visible = False
        '
        'FormCaricamentoDatiTabellaLogEreditato350
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(492, 323)
        Me.Controls.Add(Me.PictureBoxImmagineTipoHardwarePredefinito)
        Me.Controls.Add(Me.PictureBoxImmagineUtentePredefinito)
        Me.Name = "FormCaricamentoDatiTabellaLogEreditato350"
        Me.Text = "Caricamento dati esterni"
        Me.Controls.SetChildIndex(Me.PictureBoxImmagineUtentePredefinito, 0)
        Me.Controls.SetChildIndex(Me.PictureBoxImmagineTipoHardwarePredefinito, 0)
        CType(Me.PictureBoxImmagineUtentePredefinito, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxImmagineTipoHardwarePredefinito, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    ''' <summary>
    ''' Both picture boxes are hidden and serve only as sources of the default images copied by
    ''' ShowNoDialogConDati.
    ''' </summary>
    Friend WithEvents PictureBoxImmagineUtentePredefinito As PictureBox
    Friend WithEvents PictureBoxImmagineTipoHardwarePredefinito As PictureBox


    ''' <summary>
    ''' Makes InizializzaControllo run its body once, so a later ShowNoDialogConDati call keeps the
    ''' first server, database, timeout and SP instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private TitoloFinestra_internal As String = ""

    ''' <summary>
    ''' While True, EseguiClosing cancels every close attempt.
    ''' </summary>
    Private SwAggiornamentoInEsecuzione_internal As Boolean = False

    ''' <summary>
    ''' Set only in EseguiClosing, when the user confirms stopping a running update.
    ''' </summary>
    Private SwInterruzioneUtente_internal As Boolean = False

    Private NomeFileBinarioCompleto_internal As String
    Private FileBinario_internal As IO.Stream

    Private ProgressBarCaricamentoDati_internal As ProgressBar


    Private LogiXSP_internal As StoredProcedures.SP
    Private Icone_internal As LanleRix.IconeHardware.Icone


    ''' <summary>
    ''' Created with the form and filled by ShowNoDialogConDati with the default images' bytes.
    ''' </summary>
    Private ImmagineTipoPredefinitoOggettoHardware_internal As System.IO.MemoryStream = New System.IO.MemoryStream
    Private ImmagineUtentePredefinitoPostazione_internal As System.IO.MemoryStream = New System.IO.MemoryStream

    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)


        If Not SwControlloInizializzato_internal Then



            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' The stored-procedure helper receives only the timeout.
            LogiXSP_internal = New SP(ConnectionTimeOut)

            Me.Icone_internal = New IconeHardware.Icone()
        End If


    End Sub

    Public Sub ShowNoDialogConDati(ByVal NomeServer As String, _
                                   ByVal NomeDataBase As String, _
                                   ByVal ConnectionTimeOut As Int16, _
                                   ByRef ProgressBarCaricamento As ProgressBar, _
                                   ByVal TitoloFinestra As String, _
                                   ByVal FileBinario As IO.Stream, _
                                   ByVal NomeFileBinarioCompleto As String)

        Call InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        NomeFileBinarioCompleto_internal = NomeFileBinarioCompleto
        FileBinario_internal = FileBinario
        ProgressBarCaricamentoDati_internal = ProgressBarCaricamento

        TitoloFinestra_internal = TitoloFinestra

        ' Saving in RawFormat keeps each resource image's own encoding instead of converting it.
        PictureBoxImmagineTipoHardwarePredefinito.Image.Save(ImmagineTipoPredefinitoOggettoHardware_internal, PictureBoxImmagineTipoHardwarePredefinito.Image.RawFormat)
        PictureBoxImmagineUtentePredefinito.Image.Save(ImmagineUtentePredefinitoPostazione_internal, PictureBoxImmagineUtentePredefinito.Image.RawFormat)

        ' Show is non-modal, so the form is already visible when CaricaDati starts on this same
        ' thread.
        MyBase.Show()

        Call CaricaDati()

    End Sub

    Private Sub FormCaricamentoDatiTabellaLogEreditato302_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()
    End Sub
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Caricamento_dati_esterni
    End Sub
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        ' The base handling runs first; this override only adds the running-update guard.
        MyBase.EseguiClosing(sender, e)

        If SwAggiornamentoInEsecuzione_internal Then

            ' Whatever the answer, the close is cancelled below; Yes only raises the interruption
            ' flag.
            If MsgBox(My.Resources.Vuoi_interrompere_il_processo_di_aggiornamento, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                SwInterruzioneUtente_internal = True
            End If

            e.Cancel = True

        End If


    End Sub

    Public Overrides Sub EseguiLoad()

        MyBase.EseguiLoad()

        ' The tag marks which kind of MDI child this window is.
        Me.Tag = TipoMDIChild.ELENCO_IMPORTA_ORGANIZZAZIONE

        Call CalcolaDimensioniInizialiFinestra()

        Me.WindowState = FormWindowState.Maximized

        Me.GrigliaDatiVB.Visible = True

        ' Clearing the rows means every load starts from an empty grid.
        Me.GrigliaDatiVB.Rows.Clear()

    End Sub

End Class
