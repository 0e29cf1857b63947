Imports System.Windows.Forms

Public Class FormTrasferimentiHardwareCausale

#Region "Parametri Form"

    Private SwConfermaCausale As Boolean = False

#End Region

#Region "Metodi Form"

    'Metodo che imposta i dati nella form ed effettua la ShowDialog(). A ritorno valorizza la stringa passata
    'con il valore di selezione.
    Public Function ShowDialogConDati(ByRef StringaCausale As String) As System.Windows.Forms.DialogResult
        'Effettua lo show della dialog
        Me.ShowDialog()

        'Legge i dati in base al valore di SwConfermaCausale
        If SwConfermaCausale Then
            ' Trim can leave an empty string, which is still returned with OK.
            StringaCausale = Trim(Me.TextBoxCausaleTrasferimento.Text)
            Return DialogResult.OK
        Else
            StringaCausale = ""
            ' The caller gets Abort, not the Cancel that ShowDialog reports, so it should check
            ' this return value.
            Return DialogResult.Abort
        End If
    End Function

#End Region

#Region "Eventi controlli"

    'All'apertura della form carica il tutto
    Private Sub FormTrasferisciHardwareCausale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        'Rende multiligua il form
        GlobalizzaControlli()

        'Aggiusta i colori
        LabelCausaleTrasferimento.BackColor = System.Drawing.SystemColors.Control

        'Pulisce i dati
        TextBoxCausaleTrasferimento.Text = ""

        'Imposta l'ordine dei TAB
        Dim IndiceControllo As Integer = 0
        ' Typing goes first, then OK, then Annulla, whatever order the designer assigned.
        Me.TextBoxCausaleTrasferimento.TabIndex = IndiceControllo
        IndiceControllo = IndiceControllo + 1
        Me.ButtonOK.TabIndex = IndiceControllo
        IndiceControllo = IndiceControllo + 1
        Me.ButtonAnnulla.TabIndex = IndiceControllo
    End Sub


    'Effettua il settaggio dei controlli per il multilingua
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Causale_del_trasferimento
        Me.LabelCausaleTrasferimento.Text = My.Resources.Causale_del_trasferimento
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

#End Region

#Region "Bottoni"

    'Abortisce l'operazione
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    'Conferma il dato e chiude la form
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' Set before Close so ShowDialogConDati sees the confirmation. Closing any other way
        ' (Annulla, Esc or the window's close box) leaves the flag False.
        SwConfermaCausale = True
        Me.Close()
    End Sub

#End Region

End Class
