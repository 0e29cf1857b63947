Option Explicit On
Option Strict On

Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssegnaChiamata350
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AssegnaChiamata350))
        Me.GridOperatori = New System.Windows.Forms.DataGridView()
        Me.LabelDescrizioneNumeroChiamata = New System.Windows.Forms.Label()
        Me.LabelNumeroChiamata = New System.Windows.Forms.Label()
        Me.LabelDescrizioneStatoChiamata = New System.Windows.Forms.Label()
        Me.LabelStatoChiamata = New System.Windows.Forms.Label()
        Me.LabelDescrizioneAzione = New System.Windows.Forms.Label()
        Me.ControlloSelezioneSupportoInterno = New LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoInterno350_light()
        CType(Me.GridOperatori, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridOperatori
        '
        Me.GridOperatori.AllowUserToAddRows = False
        Me.GridOperatori.AllowUserToDeleteRows = False
        Me.GridOperatori.AllowUserToResizeRows = False
        resources.ApplyResources(Me.GridOperatori, "GridOperatori")
        Me.GridOperatori.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GridOperatori.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridOperatori.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.GridOperatori.MultiSelect = False
        Me.GridOperatori.Name = "GridOperatori"
        Me.GridOperatori.RowHeadersVisible = False
        Me.GridOperatori.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GridOperatori.RowTemplate.Height = 17
        Me.GridOperatori.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'LabelDescrizioneNumeroChiamata
        '
        Me.LabelDescrizioneNumeroChiamata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneNumeroChiamata, "LabelDescrizioneNumeroChiamata")
        Me.LabelDescrizioneNumeroChiamata.Name = "LabelDescrizioneNumeroChiamata"
        '
        'LabelNumeroChiamata
        '
        resources.ApplyResources(Me.LabelNumeroChiamata, "LabelNumeroChiamata")
        Me.LabelNumeroChiamata.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelNumeroChiamata.Name = "LabelNumeroChiamata"
        '
        'LabelDescrizioneStatoChiamata
        '
        Me.LabelDescrizioneStatoChiamata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneStatoChiamata, "LabelDescrizioneStatoChiamata")
        Me.LabelDescrizioneStatoChiamata.Name = "LabelDescrizioneStatoChiamata"
        '
        'LabelStatoChiamata
        '
        resources.ApplyResources(Me.LabelStatoChiamata, "LabelStatoChiamata")
        Me.LabelStatoChiamata.BackColor = System.Drawing.Color.White
        Me.LabelStatoChiamata.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelStatoChiamata.ForeColor = System.Drawing.Color.Red
        Me.LabelStatoChiamata.Name = "LabelStatoChiamata"
        '
        'LabelDescrizioneAzione
        '
        Me.LabelDescrizioneAzione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneAzione, "LabelDescrizioneAzione")
        Me.LabelDescrizioneAzione.Name = "LabelDescrizioneAzione"
        '
        'ControlloSelezioneSupportoInterno
        '
        resources.ApplyResources(Me.ControlloSelezioneSupportoInterno, "ControlloSelezioneSupportoInterno")
        Me.ControlloSelezioneSupportoInterno.Name = "ControlloSelezioneSupportoInterno"
        Me.ControlloSelezioneSupportoInterno.TipoConfigurazione = TipoConfigurazioneControllo.ENABLED
        '
        'AssegnaChiamata350
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ControlloSelezioneSupportoInterno)
        Me.Controls.Add(Me.LabelDescrizioneAzione)
        Me.Controls.Add(Me.LabelStatoChiamata)
        Me.Controls.Add(Me.GridOperatori)
        Me.Controls.Add(Me.LabelDescrizioneStatoChiamata)
        Me.Controls.Add(Me.LabelDescrizioneNumeroChiamata)
        Me.Controls.Add(Me.LabelNumeroChiamata)
        Me.Name = "AssegnaChiamata350"
        CType(Me.GridOperatori, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridOperatori As System.Windows.Forms.DataGridView
    Friend WithEvents LabelDescrizioneNumeroChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneStatoChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelStatoChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneAzione As System.Windows.Forms.Label
    Friend WithEvents ControlloSelezioneSupportoInterno As LanleRix.Forms.ControlloCondizionatoEreditatoSelezioneSupportoInterno350_light

End Class
