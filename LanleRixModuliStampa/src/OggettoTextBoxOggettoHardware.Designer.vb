Option Strict On
Option Explicit On

Partial Public Class OggettoTextBoxOggettoHardwareVelocitàCPU
    Inherits OggettoTextBox

    'Component esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'Richiesto da Progettazione componenti. Non modificare
    'utilizzando l'editor di codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'OggettoTextBoxVelocitàCPU
        '
        Me.SuspendLayout()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "OggettoTextBoxVelocitàCPU"
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Public Class OggettoTextBoxOggettoHardwareModelloCPU
    Inherits OggettoTextBox

    'Component esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'Richiesto da Progettazione componenti. Non modificare
    'utilizzando l'editor di codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'OggettoTextBoxModelloCPU
        '
        Me.SuspendLayout()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "OggettoTextBoxModelloCPU"
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Public Class OggettoTextBoxOggettoHardwareNumeroCPU
    Inherits OggettoTextBox

    'Component esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'Richiesto da Progettazione componenti. Non modificare
    'utilizzando l'editor di codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'OggettoTextBoxNumeroCPU
        '
        Me.SuspendLayout()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "OggettoTextBoxNumeroCPU"
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Public Class OggettoTextBoxOggettoHardwareMesiGaranzia
    Inherits OggettoTextBox

    'Component esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'Richiesto da Progettazione componenti. Non modificare
    'utilizzando l'editor di codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'OggettoTextBoxOggettoHardwareMesiGaranzia
        '
        Me.SuspendLayout()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "OggettoTextBoxOggettoHardwareMesiGaranzia"
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Public Class OggettoTextBoxOggettoHardwareDataDocumento
    Inherits OggettoTextBox

    'Component esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'Richiesto da Progettazione componenti. Non modificare
    'utilizzando l'editor di codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'OggettoTextBoxDataDocumento
        '
        Me.SuspendLayout()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "OggettoTextBoxDataDocumento"
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Public Class OggettoTextBoxOggettoHardwareCodiceDocumento
    Inherits OggettoTextBox

    'Component esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'Richiesto da Progettazione componenti. Non modificare
    'utilizzando l'editor di codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'OggettoTextBoxCodiceDocumento
        '
        Me.SuspendLayout()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "OggettoTextBoxCodiceDocumento"
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)

    End Sub

End Class

Partial Public Class OggettoTextBoxOggettoHardwareNote
    Inherits OggettoTextBox

    'Component esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'Richiesto da Progettazione componenti. Non modificare
    'utilizzando l'editor di codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        '
        'OggettoTextBoxHardwareNote
        '
        Me.SuspendLayout()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "OggettoTextBoxHardwareNote"
        Me.Size = New System.Drawing.Size(100, 150)
        Me.ResumeLayout(False)

    End Sub

End Class
