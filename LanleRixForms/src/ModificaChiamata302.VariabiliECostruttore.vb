' Holds the state flags, a configuration object, the constructor and the disposal logic of a
' Windows Forms user control whose other members are declared in further partial pieces of the
' class.
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa

Partial Public Class ModificaChiamata302
    Inherits System.Windows.Forms.UserControl

    'Richiesto da Progettazione Windows Form

    Private SwPrimaEsecuzioneStampa_internal As Boolean = True
    Private SwControlloInizializzato_internal As Boolean = False
    Private ConfigurazioneLanleRix_internal As New LanleRix.StoredProcedures.ConfigurazioneLanleRix

    Private FinestraInCaricamento As Boolean = False
    Private AllarmeChiamate As Integer = 120
    Public OggettoModificato As Boolean = False

    ''' <summary>
    ''' Child controls exist only after InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base control is still disposed if disposing the components
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
