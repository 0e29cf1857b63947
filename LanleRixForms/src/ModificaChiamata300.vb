' Partial user control holding state flags, an icon set and a numeric setting; its constructor
' builds the designer layout, and Dispose releases the components container before the base
' control.
Imports LanleRix.StoredProcedures

Partial Public Class ModificaChiamata300
    Inherits System.Windows.Forms.UserControl

#Region " Variabili "
    Private SwPrimaEsecuzioneStampa_internal As Boolean = True
    Private SwControlloInizializzato_internal As Boolean = False

    Private Icone_internal As New IconeHardware.Icone

    Private AllarmeChiamate As Integer = 120

    Public OggettoModificato As Boolean = False

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on explicit disposal, and is skipped when Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base control is still disposed if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form

End Class
