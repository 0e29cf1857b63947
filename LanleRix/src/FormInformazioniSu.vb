''' <summary>
''' Shows an about dialog with the program version, the attached assembly's version and a rights
''' notice. ShowDialogConDati builds both version strings into the form's fields, then opens the
''' form modally, and the Load handler copies those fields into labels. Callers should use
''' ShowDialogConDati, because a plain ShowDialog leaves the labels without a value. A mouse click
''' on the form closes it.
''' </summary>
Public Class FormInformazioniSu
    Dim StringaVersione As String
    Dim StringaAssemblyAllegato As String

    Public Sub ShowDialogConDati(ByVal Versione As System.Version)
        StringaVersione = My.Resources.Versione
        If Versione.Revision <= 0 Then
            StringaVersione += " " & Versione.Major & "." & Versione.Minor & "." & Versione.Build
        Else
            StringaVersione += " " & Versione.Major & "." & Versione.Minor & "." & (Versione.Build + 1) & " Beta " & Versione.Revision
        End If
        StringaAssemblyAllegato = "Assembly: " & VersioneLanleRixDatabaseDLLAllegatoPiùRecente_public.Major & "." & VersioneLanleRixDatabaseDLLAllegatoPiùRecente_public.Minor
        ' MinorRevision is the low 16 bits of Revision.
        StringaAssemblyAllegato += " SP " & VersioneLanleRixDatabaseDLLAllegatoPiùRecente_public.Build & " (build " & VersioneLanleRixDatabaseDLLAllegatoPiùRecente_public.MinorRevision & ")"
        ShowDialog()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelGarbeVo.LinkClicked
        System.Diagnostics.Process.Start(e.Link.LinkData.ToString)
    End Sub

    Private Sub FormInformazioniSu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        LabelVersioneConsole.BackColor = Color.Transparent
        LinkLabelGarbeVo.BackColor = Color.Transparent
        LabelDiritti.BackColor = Color.Transparent
        LabelVersioneConsole.Text = StringaVersione
        ' The link covers the whole label text, so a click anywhere on it passes this address to
        ' Process.Start.
        LinkLabelGarbeVo.Links.Add(0, Len(LinkLabelGarbeVo.Text), "www.fornitore.example")
        LabelVersioneAssemblyAllegato.Text = StringaAssemblyAllegato
    End Sub

    Sub GlobalizzaControlli()
        LabelDiritti.Text = My.Resources.Tutti_i_diritti_riservati
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Diagnostics.Process.Start("http://www.fornitore.example")
    End Sub

    Private Sub FormInformazioniSu_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Me.Close()
    End Sub

End Class
