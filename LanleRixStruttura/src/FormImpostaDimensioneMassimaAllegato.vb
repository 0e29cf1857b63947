' Lets the user edit a maximum attachment size between 0 and 1024 (0 meaning unlimited) and saves
' it through a stored procedure. Callers use ShowDialogConDati, which stores the server, database
' and timeout in fields, loads the current value and opens the form modally. ButtonImposta_Click
' reads those fields to save the value and sets the shared return flag only when the save
' succeeds. Once the modal call returns, that flag decides whether the caller's variable is
' updated.
Partial Public Class FormImpostaDimensioneMassimaAllegato
#Region "Dichiarazione Variabili..."

    Private ValoreRitorno_internal As Boolean = False

    Private NomeServer_internal As String
    Private NomeDatabase_internal As String
    Private ConnectionTimeOut_internal As Int16
#End Region

#Region "Metodi Pubblici..."
    ''' <summary>
    ''' Returns True only after a successful save, and only then overwrites
    ''' DimensioneMassimaAllegato with the saved value.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, _
                               ByVal ConnectionTimeOut As Int16, ByRef DimensioneMassimaAllegato As Int16) As Boolean
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        ' Maximum is set before Value because NumericUpDown rejects a Value outside its range; the
        ' clamp turns 2000 into 1024 and -5 into 0.
        NumericUpDownDimensioneMassimaAllegato.Maximum = 1024
        If DimensioneMassimaAllegato < 0 Then
            NumericUpDownDimensioneMassimaAllegato.Value = 0
        ElseIf DimensioneMassimaAllegato > 1024 Then
            NumericUpDownDimensioneMassimaAllegato.Value = 1024
        Else
            NumericUpDownDimensioneMassimaAllegato.Value = DimensioneMassimaAllegato
        End If
        ShowDialog()

        ' Stays False on Annulla or when the window is closed without saving, since only a
        ' successful save sets it.
        If ValoreRitorno_internal = True Then
            DimensioneMassimaAllegato = NumericUpDownDimensioneMassimaAllegato.Value
        End If
        Return ValoreRitorno_internal
    End Function

#End Region

#Region "Gestione Eventi..."

    Private Sub FormImpostaDimensioneMassimaAllegato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()

        LabelDescrizioneDimensioneMassimaAllegato.BackColor = Color.Transparent
        NumericUpDownDimensioneMassimaAllegato.Minimum = 0
        NumericUpDownDimensioneMassimaAllegato.Maximum = 1024

        ' Gives the tab order spinner, then Imposta, then Annulla.
        Dim TabIndex As Int32 = 0

        NumericUpDownDimensioneMassimaAllegato.TabIndex = TabIndex
        TabIndex += 1
        ButtonImposta.TabIndex = TabIndex
        TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex
    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Dimensione_massima_file_allegato

        LabelDescrizioneDimensioneMassimaAllegato.Text = My.Resources.Dimensione_massima_file_allegato & " (0 = " & My.Resources.ILLIMITATO & ")"
        ButtonImposta.Text = My.Resources.Imposta
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno_internal = False
        Me.Close()
    End Sub

    Private Sub ButtonImposta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonImposta.Click
        Dim MySP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        MySP.SPImpostaDimensioneMassimaAllegato(NomeServer_internal, NomeDatabase_internal, False, NumericUpDownDimensioneMassimaAllegato.Value)
        If MySP.ErroreProcedura = False Then
            ValoreRitorno_internal = True
            Me.Close()
        Else
            ' On failure the dialog stays open with the flag unchanged, so the user can retry or
            ' cancel.
            MsgBox(MySP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub
#End Region
End Class
