' Asks the user to choose one ticket type of an organisation and returns its SID.
' ShowDialogConDati reads TipiChiamata into the list box, keeping the SIDs in a parallel list at
' matching indexes, then shows the dialog. OK or a double-click maps the selected index back to a
' SID and stores it as the result. ValoreRitorno_internal is reset to GUID_NULLO on each call, so
' every other way of closing returns GUID_NULLO.
Imports System.Data.SqlClient

''' <summary>
''' First step of the ticket wizards (WizardApriChiamata350/351.CaricaDati): the user picks the type
''' of ticket among the organisation's types (TipiChiamata, "code - description", by code). Returns
''' the chosen SIDTipoChiamata, or GUID_NULLO when the dialog is cancelled or nothing can be read.
''' </summary>
Public Class FormSceltaTipoChiamata
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelTipoChiamata As New Label
    Friend WithEvents ListBoxTipiChiamata As New ListBox
    Friend WithEvents ButtonOK As New Button
    Friend WithEvents ButtonAnnulla As New Button

    ''' <summary>
    ''' Index i here is the SID of list box item i; both lists are cleared and filled together.
    ''' </summary>
    Private SIDTipiChiamata_internal As New List(Of Guid)
    ''' <summary>
    ''' Set only by ButtonOK_Click and reset at the start of each call, so Esc, Annulla or the
    ''' window box return GUID_NULLO.
    ''' </summary>
    Private ValoreRitorno_internal As Guid = GUID_NULLO

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(400, 300)
        LabelTipoChiamata.SetBounds(12, 12, 376, 18)
        ListBoxTipiChiamata.SetBounds(12, 34, 376, 220)
        ButtonOK.SetBounds(232, 264, 75, 26)
        ButtonAnnulla.SetBounds(313, 264, 75, 26)
        Me.Controls.AddRange(New Control() {LabelTipoChiamata, ListBoxTipiChiamata, ButtonOK, ButtonAnnulla})
        Me.AcceptButton = ButtonOK
        Me.CancelButton = ButtonAnnulla
    End Sub

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid) As Guid
        ' Without these resets a reused instance would show the rows and result of the previous
        ' call.
        ValoreRitorno_internal = GUID_NULLO
        ListBoxTipiChiamata.Items.Clear()
        SIDTipiChiamata_internal.Clear()
        Try
            Using Connessione As New SqlConnection(New LanleRix.StoredProcedures.SP(ConnectionTimeOut).StringaConnessione(NomeServer, NomeDatabase))
                Connessione.Open()
                Using Comando As New SqlCommand("Select SIDTipoChiamata, CodiceTipoChiamata, DescrizioneTipoChiamata from TipiChiamata where SIDOrganizzazione = @SIDOrganizzazione order by CodiceTipoChiamata", Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Using Lettore As SqlDataReader = Comando.ExecuteReader()
                        Do While Lettore.Read()
                            SIDTipiChiamata_internal.Add(Lettore.GetGuid(0))
                            ' Code and description are trimmed and joined, for example code "A1  "
                            ' and description "Rete " show as "A1 - Rete".
                            ListBoxTipiChiamata.Items.Add(Lettore.GetString(1).Trim & " - " & Lettore.GetString(2).Trim)
                        Loop
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' On a connection or query failure the dialog is not shown at all.
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return GUID_NULLO
        End Try
        ' Unlike a failed query, an empty result still opens the dialog; with no selection OK does
        ' nothing, so the only way out is cancel and the call returns GUID_NULLO.
        If ListBoxTipiChiamata.Items.Count > 0 Then ListBoxTipiChiamata.SelectedIndex = 0
        Me.ShowDialog()
        Return ValoreRitorno_internal
    End Function

    Private Sub FormSceltaTipoChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = My.Resources.Tipo_di_ticket
        LabelTipoChiamata.Text = My.Resources.Tipo_di_ticket
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click, ListBoxTipiChiamata.DoubleClick
        If ListBoxTipiChiamata.SelectedIndex < 0 Then Exit Sub
        ' The selected index maps straight into the parallel SID list.
        ValoreRitorno_internal = SIDTipiChiamata_internal(ListBoxTipiChiamata.SelectedIndex)
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Closes without touching the result, which is still GUID_NULLO.
        Me.Close()
    End Sub

End Class
