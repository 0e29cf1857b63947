''' <summary>
''' Modal dialog for the page background grid settings: whether to snap to the grid, whether to draw
''' it, and its horizontal and vertical spacing. The caller passes the four values by reference to
''' ShowDialogConDati, which loads them into the controls, blocks on ShowDialog, and writes them
''' back only when OK closed the form. The button handlers record which button was used in
''' ValoreRitorno and close the form. On load the captions come from the localized resources and the
''' tab order is fixed. Spacing returned after OK is never below 1.
''' </summary>
Public Class FormProprietàSfondo

    ''' <summary>
    ''' Set only by the OK and Annulla handlers and read once ShowDialog returns.
    ''' </summary>
    Dim ValoreRitorno As Boolean = False

    Public Sub ShowDialogConDati(ByRef AllineaGriglia As Boolean, ByRef DisegnaGriglia As Boolean, ByRef GrigliaX As Integer, ByRef GrigliaY As Integer)
        CheckBoxAllineaGriglia.Checked = AllineaGriglia
        CheckBoxDisegnaGriglia.Checked = DisegnaGriglia

        If AllineaGriglia = True Then
            TextBoxGrigliaX.Enabled = True
            TextBoxGrigliaY.Enabled = True
            ' A spacing of zero or less is shown as 1.
            If GrigliaX > 0 Then
                TextBoxGrigliaX.Text = GrigliaX
            Else
                TextBoxGrigliaX.Text = 1
            End If
            If GrigliaY > 0 Then
                TextBoxGrigliaY.Text = GrigliaY
            Else
                TextBoxGrigliaY.Text = 1
            End If
        Else
            TextBoxGrigliaX.Enabled = False
            TextBoxGrigliaY.Enabled = False
            TextBoxGrigliaX.Text = 1
            TextBoxGrigliaY.Text = 1
        End If

        ' Returns only after a button handler or the window's own close closes the form.
        ShowDialog()

        ' After Annulla the ByRef arguments keep their incoming values.
        If ValoreRitorno = True Then
            AllineaGriglia = CheckBoxAllineaGriglia.Checked
            DisegnaGriglia = CheckBoxDisegnaGriglia.Checked
            If AllineaGriglia = True Then
                ' Val reads a leading number and gives 0 for text such as "abc", which the checks
                ' below raise to 1.
                GrigliaX = Val(TextBoxGrigliaX.Text)
                GrigliaY = Val(TextBoxGrigliaY.Text)
            Else
                GrigliaX = 1
                GrigliaY = 1
            End If

            If GrigliaX < 1 Then GrigliaX = 1
            If GrigliaY < 1 Then GrigliaY = 1

        End If
    End Sub

    Private Sub FormProprietàSfondo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        CheckBoxAllineaGriglia.BackColor = Color.Transparent
        CheckBoxDisegnaGriglia.BackColor = Color.Transparent
        LabelLarghezzaGriglia.BackColor = Color.Transparent
        LabelAltezzaGriglia.BackColor = Color.Transparent

        ' Tab order runs through the snap checkbox, both spacing boxes, the draw checkbox, then OK
        ' and Annulla.
        Dim Tab As Integer = 0
        CheckBoxAllineaGriglia.TabIndex = Tab : Tab += 1
        TextBoxGrigliaX.TabIndex = Tab : Tab += 1
        TextBoxGrigliaY.TabIndex = Tab : Tab += 1
        CheckBoxDisegnaGriglia.TabIndex = Tab : Tab += 1

        ButtonOK.TabIndex = Tab : Tab += 1
        ButtonAnnulla.TabIndex = Tab
    End Sub

    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_sfondo_pagina
        CheckBoxAllineaGriglia.Text = My.Resources.Allinea_alla_griglia
        CheckBoxDisegnaGriglia.Text = My.Resources.Disegna_griglia
        LabelLarghezzaGriglia.Text = My.Resources.Larghezza
        LabelAltezzaGriglia.Text = My.Resources.Altezza
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ValoreRitorno = True
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno = False
        Me.Close()
    End Sub

    Private Sub CheckBoxAllineaGriglia_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxAllineaGriglia.CheckedChanged
        ' Spacing can be edited only while snapping is on.
        If CheckBoxAllineaGriglia.Checked = False Then
            TextBoxGrigliaX.Enabled = False
            TextBoxGrigliaY.Enabled = False
        Else
            TextBoxGrigliaX.Enabled = True
            TextBoxGrigliaY.Enabled = True
        End If
    End Sub

End Class
