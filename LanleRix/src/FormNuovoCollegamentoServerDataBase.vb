''' <summary>
''' Modal dialog that asks for a server name and a database name, then has the asset passed in
''' connect with them. Callers open it through ShowDialogConDati, which stores the timeout and asset
''' in fields before the form loads. The OK handler reads both fields, and after a successful
''' connection it writes the asset's tree to the registry and closes the form.
''' </summary>
Public Class FormNuovoCollegamentoServerDataBase

    Private WindowAsset As Struttura.Asset
    Private ConnectionTimeOut As Short

    ''' <summary>
    ''' Both fields must be set before the form is shown, because the OK handler reads them; calling
    ''' the inherited ShowDialog directly leaves them at their defaults.
    ''' </summary>
    Public Overloads Sub ShowDialogConDati(ByVal ConnTimeOut As Short, ByVal FinestraAsset As Struttura.Asset)
        ConnectionTimeOut = ConnTimeOut
        WindowAsset = FinestraAsset
        MyBase.ShowDialog()
    End Sub

    Private Sub FormNuovoCollegamentoServerDataBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim TabIndex As Integer

        GlobalizzaControlli()

        Me.LabelNomeServer.BackColor = SystemColors.Control
        Me.LabelNomeDataBase.BackColor = SystemColors.Control

        Me.TextBoxNomeServer.Text = ""
        Me.TextBoxNomeDataBase.Text = ""

        ' Tab order is set in code as server box, database box, Help, OK, Cancel (0 to 4),
        ' overriding any designer values.
        TabIndex = 0
        Me.TextBoxNomeServer.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        Me.TextBoxNomeDataBase.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        Me.ButtonHelp.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        Me.ButtonOK.TabIndex = TabIndex
        TabIndex = TabIndex + 1
        Me.ButtonAnnulla.TabIndex = TabIndex

    End Sub

    Sub GlobalizzaControlli()

        Me.Text = My.Resources.Nuova_connessione
        Me.LabelNomeServer.Text = My.Resources.Server
        Me.LabelNomeDataBase.Text = My.Resources.Database
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim NomeServer As String = Trim$(TextBoxNomeServer.Text)
        Dim NomeDataBase As String = Trim$(TextBoxNomeDataBase.Text)
        Dim ConnTimeOut As Short = ConnectionTimeOut

        ' A stored timeout below 30 is raised to 30, so 15 becomes 30 while 45 is used as is; the
        ' field itself keeps its value.
        If ConnTimeOut < 30 Then
            ConnTimeOut = 30
        End If

        ' Either blank name skips the connection attempt, and each blank name shows its own
        ' message, so two blank boxes give two messages.
        If NomeServer <> "" And NomeDataBase <> "" Then
            ' On a failed connection the form stays open so the names can be edited and retried.
            If WindowAsset.AAA_Connetti(NomeServer, NomeDataBase, ConnTimeOut, ModuloInizio.DATA_DUMMY, True, True) Then
                ModuloChiaviRegistro.ScriviChiaveCurrentUserGarbeVoConnessioni(WindowAsset.Albero)
                Me.Close()
            End If
        Else
            If NomeServer = "" Then
                Call MsgBox(My.Resources.Specificare_un_nome_valido_per_il_server, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            If NomeDataBase = "" Then
                Call MsgBox(My.Resources.Specificare_un_nome_valido_per_il_database, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        Me.Close()

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim Help As New LanleRix.StoredProcedures.Help35
        Call New ModuliComuni.ModuliComuni(30S).ShowHelp(Me, Help.HelpFile, CStr(HelpNavigator.Topic), Help.TPConsoleConnessioni)

    End Sub

End Class
