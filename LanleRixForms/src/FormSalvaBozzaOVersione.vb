''' <summary>
''' Save dialog of the plan editor (Propriet_BozzaOVersionePianoOperativo.ScriviDatiConNome): the
''' plan is saved either as a draft under the given description (NuovaBozza False) or as an
''' official version with the number the user confirms (NuovaBozza True, NuovaVersione). The
''' proposed number follows the one passed in (a draft, 0.0.0, proposes 1.0.0). True only on OK.
''' </summary>
Public Class FormSalvaBozzaOVersione
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelDescrizione As New Label
    Friend WithEvents TextBoxDescrizione As New TextBox
    Friend WithEvents RadioButtonBozza As New RadioButton
    Friend WithEvents RadioButtonVersione As New RadioButton
    Friend WithEvents LabelVersione As New Label
    Friend WithEvents UpDownMajor As New NumericUpDown
    Friend WithEvents UpDownMinor As New NumericUpDown
    Friend WithEvents UpDownBuild As New NumericUpDown
    Friend WithEvents ButtonOK As New Button
    Friend WithEvents ButtonAnnulla As New Button

    ''' <summary>
    ''' Set True only by ButtonOK_Click and reset at the start of each ShowDialogConDati, so Esc,
    ''' Annulla or the window box all mean cancel.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(420, 190)
        LabelDescrizione.SetBounds(12, 12, 396, 18)
        TextBoxDescrizione.SetBounds(12, 32, 396, 22)
        RadioButtonBozza.SetBounds(12, 64, 396, 22)
        RadioButtonVersione.SetBounds(12, 90, 396, 22)
        LabelVersione.SetBounds(32, 120, 150, 18)
        ' Each spinner accepts 0 through 9999; assigning a proposed component above that range
        ' throws when ShowDialogConDati sets Value.
        For Each Numero As NumericUpDown In New NumericUpDown() {UpDownMajor, UpDownMinor, UpDownBuild}
            Numero.Minimum = 0 : Numero.Maximum = 9999
        Next
        UpDownMajor.SetBounds(190, 118, 60, 22)
        UpDownMinor.SetBounds(256, 118, 60, 22)
        UpDownBuild.SetBounds(322, 118, 60, 22)
        ButtonOK.SetBounds(252, 154, 75, 26)
        ButtonAnnulla.SetBounds(333, 154, 75, 26)
        Me.Controls.AddRange(New Control() {LabelDescrizione, TextBoxDescrizione, RadioButtonBozza, RadioButtonVersione, LabelVersione,
                                            UpDownMajor, UpDownMinor, UpDownBuild, ButtonOK, ButtonAnnulla})
        ' Enter clicks OK and Esc clicks Annulla, so the keys run the same handlers as the
        ' buttons.
        Me.AcceptButton = ButtonOK
        Me.CancelButton = ButtonAnnulla
    End Sub

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid,
                                      ByVal SIDTipoPianoOperativo1 As Guid, ByVal SIDTipoPianoOperativo2 As Guid, ByVal SIDTipoPianoOperativo3 As Guid,
                                      ByRef Descrizione As String, ByRef NuovaBozza As Boolean, ByRef NuovaVersione As Version) As Boolean
        ValoreRitorno_internal = False
        TextBoxDescrizione.Text = Descrizione
        ' The spinners start at the proposed next number, not at the current one: passing 2.1.5
        ' shows 2.1.6.
        Dim Proposta As Version = ProssimaVersione(NuovaVersione)
        UpDownMajor.Value = Proposta.Major : UpDownMinor.Value = Proposta.Minor : UpDownBuild.Value = Math.Max(Proposta.Build, 0)
        ' Draft is the default on every call; the radio buttons share the form as container, so
        ' checking this one clears RadioButtonVersione and raises its CheckedChanged.
        RadioButtonBozza.Checked = True
        Me.ShowDialog()
        ' The ByRef arguments are written only after OK; on cancel the caller keeps its
        ' Descrizione, NuovaBozza and NuovaVersione.
        If ValoreRitorno_internal Then
            Descrizione = Trim(TextBoxDescrizione.Text)
            ' NuovaBozza comes back True when the official-version choice is checked and False for
            ' a draft.
            NuovaBozza = RadioButtonVersione.Checked
            ' For a draft NuovaVersione stays as passed in; for a version it becomes exactly the
            ' three spinner values.
            If NuovaBozza Then NuovaVersione = New Version(CInt(UpDownMajor.Value), CInt(UpDownMinor.Value), CInt(UpDownBuild.Value))
        End If
        Return ValoreRitorno_internal
    End Function

    ''' <summary>
    ''' The number proposed for a new official version: 1.0.0 after a draft (0.0.0, or Nothing), the
    ''' next build otherwise (1.2.3 gives 1.2.4).
    ''' </summary>
    Friend Shared Function ProssimaVersione(ByVal Corrente As Version) As Version
        ' Version equality compares every component, so 0.0, whose Build is -1, is not equal to
        ' 0.0.0 and falls through to the next line.
        If Corrente Is Nothing OrElse Corrente = New Version(0, 0, 0) Then Return New Version(1, 0, 0)
        ' Max turns an unset build of -1 into 0 before adding one: 0.0 gives 0.0.1 and 1.2 gives
        ' 1.2.1.
        Return New Version(Corrente.Major, Corrente.Minor, Math.Max(Corrente.Build, 0) + 1)
    End Function

    Private Sub FormSalvaBozzaOVersione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = My.Resources.Salva_con_nome
        LabelDescrizione.Text = My.Resources.Descrizione
        RadioButtonBozza.Text = My.Resources.Salva_come_bozza
        RadioButtonVersione.Text = My.Resources.Salva_come_versione_ufficiale
        LabelVersione.Text = My.Resources.Versione
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        AbilitaVersione()
    End Sub

    ''' <summary>
    ''' Only this button's event is handled; because the two buttons are grouped, it fires whichever
    ''' of them the user checks.
    ''' </summary>
    Private Sub RadioButtonVersione_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonVersione.CheckedChanged
        AbilitaVersione()
    End Sub

    ''' <summary>
    ''' The spinners can be edited only while the version choice is checked; Load calls this so they
    ''' start disabled for the default draft.
    ''' </summary>
    Private Sub AbilitaVersione()
        UpDownMajor.Enabled = RadioButtonVersione.Checked
        UpDownMinor.Enabled = RadioButtonVersione.Checked
        UpDownBuild.Enabled = RadioButtonVersione.Checked
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ValoreRitorno_internal = True
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Closes without setting the result, so ShowDialogConDati returns False.
        Me.Close()
    End Sub

End Class
