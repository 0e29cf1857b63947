<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssegnaChiamata250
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AssegnaChiamata250))
        Me.GridOperatori = New System.Windows.Forms.DataGridView
        Me.ImageComboGruppiSupporto = New LanleRix.ImageControls.ImageComboBox
        Me.LabelNumeroChiamata1 = New System.Windows.Forms.Label
        Me.LabelNumeroChiamata2 = New System.Windows.Forms.Label
        Me.LabelDescrizioneStatoAssegnazione = New System.Windows.Forms.Label
        Me.LabelStatoAssegnazioneChiamata = New System.Windows.Forms.Label
        Me.LabelDescrizioneAzione = New System.Windows.Forms.Label
        CType(Me.GridOperatori, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridOperatori
        '
        Me.GridOperatori.AllowUserToAddRows = False
        Me.GridOperatori.AllowUserToDeleteRows = False
        Me.GridOperatori.AllowUserToResizeRows = False
        Me.GridOperatori.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.GridOperatori.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GridOperatori.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        resources.ApplyResources(Me.GridOperatori, "GridOperatori")
        Me.GridOperatori.MultiSelect = False
        Me.GridOperatori.Name = "GridOperatori"
        Me.GridOperatori.RowHeadersVisible = False
        Me.GridOperatori.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.GridOperatori.RowTemplate.Height = 17
        Me.GridOperatori.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'ImageComboGruppiSupporto
        '
        resources.ApplyResources(Me.ImageComboGruppiSupporto, "ImageComboGruppiSupporto")
        Me.ImageComboGruppiSupporto.Name = "ImageComboGruppiSupporto"
        Me.ImageComboGruppiSupporto.SelectedIndex = -1
        '
        'LabelNumeroChiamata1
        '
        Me.LabelNumeroChiamata1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelNumeroChiamata1, "LabelNumeroChiamata1")
        Me.LabelNumeroChiamata1.Name = "LabelNumeroChiamata1"
        '
        'LabelNumeroChiamata2
        '
        Me.LabelNumeroChiamata2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelNumeroChiamata2, "LabelNumeroChiamata2")
        Me.LabelNumeroChiamata2.Name = "LabelNumeroChiamata2"
        '
        'LabelDescrizioneStatoAssegnazione
        '
        Me.LabelDescrizioneStatoAssegnazione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneStatoAssegnazione, "LabelDescrizioneStatoAssegnazione")
        Me.LabelDescrizioneStatoAssegnazione.Name = "LabelDescrizioneStatoAssegnazione"
        '
        'LabelStatoAssegnazioneChiamata
        '
        Me.LabelStatoAssegnazioneChiamata.BackColor = System.Drawing.Color.White
        Me.LabelStatoAssegnazioneChiamata.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelStatoAssegnazioneChiamata, "LabelStatoAssegnazioneChiamata")
        Me.LabelStatoAssegnazioneChiamata.Name = "LabelStatoAssegnazioneChiamata"
        '
        'LabelDescrizioneAzione
        '
        Me.LabelDescrizioneAzione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        resources.ApplyResources(Me.LabelDescrizioneAzione, "LabelDescrizioneAzione")
        Me.LabelDescrizioneAzione.Name = "LabelDescrizioneAzione"
        '
        'AssegnaChiamata
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabelDescrizioneAzione)
        Me.Controls.Add(Me.LabelStatoAssegnazioneChiamata)
        Me.Controls.Add(Me.GridOperatori)
        Me.Controls.Add(Me.LabelDescrizioneStatoAssegnazione)
        Me.Controls.Add(Me.ImageComboGruppiSupporto)
        Me.Controls.Add(Me.LabelNumeroChiamata1)
        Me.Controls.Add(Me.LabelNumeroChiamata2)
        Me.Name = "AssegnaChiamata"
        CType(Me.GridOperatori, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridOperatori As System.Windows.Forms.DataGridView
    Friend WithEvents ImageComboGruppiSupporto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelNumeroChiamata1 As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroChiamata2 As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneStatoAssegnazione As System.Windows.Forms.Label
    Friend WithEvents LabelStatoAssegnazioneChiamata As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneAzione As System.Windows.Forms.Label

End Class
