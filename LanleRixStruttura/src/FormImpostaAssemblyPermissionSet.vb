''' <summary>
''' Changes the permission set of the database's CLR assembly (SAFE, EXTERNAL_ACCESS, UNSAFE),
''' from the "Modifica" button of the connection and mail-server property forms. Returns True
''' when the change was made.
''' </summary>
Public Class FormImpostaAssemblyPermissionSet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the form's controls at run time, preselects the permission set currently read from
    ''' the database, and returns True only when the user confirms a choice and the change reports
    ''' no error.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short) As Boolean
        Dim Procedure As New SP(ConnectionTimeOut)
        Dim StringaErrore As String = ""
        Dim Scelta As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Top}
        ' This list order must match the enum order, because the selected index is turned back
        ' into a value by adding 1.
        For Each Valore As AssemblyPermissionSet In {AssemblyPermissionSet.SAFE, AssemblyPermissionSet.EXTERNAL_ACCESS, AssemblyPermissionSet.UNSAFE}
            Scelta.Items.Add(Procedure.StringaPermissionSet(Valore))
        Next
        ' ERRORE (0) selects nothing; SAFE, EXTERNAL_ACCESS and UNSAFE are 1 to 3.
        Scelta.SelectedIndex = CInt(Procedure.LeggiAssemblyPermissionSet(NomeServer, NomeDataBase, StringaErrore)) - 1
        Dim OK As New Button With {.Text = My.Resources.OK, .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
        Dim Annulla As New Button With {.Text = My.Resources.Annulla, .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Bottom}
        Controls.Add(Scelta)
        Controls.Add(New Label With {.Text = My.Resources.Valore_PermissionSet_dell_assembly, .Dock = DockStyle.Top, .AutoSize = True})
        Controls.Add(OK)
        Controls.Add(Annulla)
        Text = My.Resources.Set_di_permessi_dell_assembly
        AcceptButton = OK
        CancelButton = Annulla
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False
        MaximizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(320, 120)

        ' Cancelling, or confirming with nothing selected, returns False before any change is sent
        ' to the database.
        If ShowDialog() <> DialogResult.OK OrElse Scelta.SelectedIndex < 0 Then Return False
        Dim SwErrore As Boolean = False
        Dim Istanza As New OggettoIstanzaSQL(True, False, NomeServer, "", "", "", "", "", "", "", "", "", "", "", Nothing, TipoArchitetturaSQLServer.inesistente, True, "", "")
        ' Index plus one gives the enum value, so index 2 becomes 3, UNSAFE.
        Dim Esito As String = LanleRix.DBM.FunzioniDatabase.ModificaPermissionSetAssembly(SwErrore, Istanza, NomeDataBase, CType(Scelta.SelectedIndex + 1, AssemblyPermissionSet))
        ' On failure the returned text is shown as the error message. The caller gets False and
        ' may keep its old state.
        If SwErrore Then
            MsgBox(Esito, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If
        MsgBox(My.Resources.Comando_eseguito_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
        Return True
    End Function

End Class
