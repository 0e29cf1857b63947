' A modal dialog that puts an administrative block, with a note, on one organization. The caller
' opens it through ShowDialogConDati, which stores the connection details and the organization id
' in the form's fields. The Load handler sets the localized captions and the tab order.
' ButtonOK_Click reads those stored fields and sends the trimmed note to SPOrganizzazioneBlocca.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.FunzioniRentador

Partial Public Class FormProprietàOrganizzazioneImpostaBlocco

    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim ConnectionTimeOut As Short
    Dim VersioneDataBase As Version
    Dim SIDOrganizzazione As Guid
    Dim NoteBloccoAmministrativo As String

    ''' <summary>
    ''' Use this instead of a plain ShowDialog: it fills the fields that ButtonOK_Click reads, and
    ''' it returns only after the dialog has closed.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal Organizzazione As Guid)

        Dim SP As New SP(ConnTimeOut)

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = SP.VersioneRidottaDatabase(NomeServer, NomeDataBase)

        SIDOrganizzazione = Organizzazione

        Me.ShowDialog()

    End Sub

    Private Sub FormProprietàOrganizzazioneImpostaBlocco_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        GlobalizzaControlli()

        LabelNote.BackColor = SystemColors.Control

        TextBoxNote.Text = ""

        Dim Tabulatore As Integer = 0

        TextBoxNote.TabIndex = Tabulatore
        Tabulatore += 1

        ButtonOK.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonAnnulla.TabIndex = Tabulatore

    End Sub
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Imposta_blocco_amministrativo
        LabelNote.Text = My.Resources.Note_blocco
        ButtonOK.Text = My.Resources.Imposta
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        Me.Close()

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim SP As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Leading and trailing spaces are removed. An empty box still sends an empty note to the
        ' procedure.
        NoteBloccoAmministrativo = Trim(TextBoxNote.Text)

        SP.SPOrganizzazioneBlocca(NomeServer, NomeDataBase, False, SIDOrganizzazione, NoteBloccoAmministrativo)
        ' On success the procedure's message is shown as information and the dialog closes. On
        ' failure the form stays open, so the user can edit the note and retry.
        If Not SP.ErroreProcedura Then
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Information, My.Resources.Blocco_amministrativo)
            Me.Close()
        Else
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

End Class
