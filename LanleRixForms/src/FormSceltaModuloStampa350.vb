' Lets the user pick one print module of a given kind for an organisation and returns its SID and
' description. ShowDialogConDati queries ModuliStampa and fills two parallel lists, a list of SIDs
' in the form and the description lines in the list box, where the same index means the same
' module. The dialog opens only if the query succeeded and found at least one row. The OK button
' or a double-click records the selected index, and after the dialog closes that index reads back
' the chosen SID and its text.
Imports System.Data.SqlClient

''' <summary>
''' Print-module choice of the 3.5.0 cards and tickets (ControlloOggettoHardware350/351,
''' ControlloPostazione350/351, ControlloServizioEnterprise350, ModificaChiamata350/351, 004's ticket
''' lists): lists the organisation's modules of the requested kind (ModuliStampa, by description)
''' and hands back the chosen module's organisation, SID and description. True only when a module
''' was chosen; with no module of that kind the user is told and False comes back.
''' </summary>
Public Class FormSceltaModuloStampa350
    Inherits System.Windows.Forms.Form

    Friend WithEvents ListBoxModuliStampa As New ListBox
    Friend WithEvents ButtonOK As New Button
    Friend WithEvents ButtonAnnulla As New Button

    ''' <summary>
    ''' Filled in step with ListBoxModuliStampa.Items, so item i in the list box and entry i here
    ''' are the same row; both are cleared together at the start of each call.
    ''' </summary>
    Private SIDModuli_internal As New List(Of Guid)
    ''' <summary>
    ''' Stays -1 unless ButtonOK_Click runs, so Esc, Annulla or the window box all count as no
    ''' choice.
    ''' </summary>
    Private IndiceScelto_internal As Integer = -1

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(400, 280)
        ListBoxModuliStampa.SetBounds(12, 12, 376, 222)
        ButtonOK.SetBounds(232, 244, 75, 26)
        ButtonAnnulla.SetBounds(313, 244, 75, 26)
        Me.Controls.AddRange(New Control() {ListBoxModuliStampa, ButtonOK, ButtonAnnulla})
        Me.AcceptButton = ButtonOK
        Me.CancelButton = ButtonAnnulla
    End Sub

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short,
                                      ByRef SIDOrganizzazione As Guid, ByRef SIDModuloStampa As Guid, ByRef DescrizioneModuloStampa As String,
                                      ByVal TipoModulo As LanleRix.ModuliStampa.TipoModulo) As Boolean
        ' Both resets are needed for a reused instance: without them a choice or rows from an
        ' earlier call would carry over.
        IndiceScelto_internal = -1
        SIDModuli_internal.Clear() : ListBoxModuliStampa.Items.Clear()
        Try
            ' The Using blocks dispose the reader, command and connection even when Open, the
            ' query or a read throws.
            Using Connessione As New SqlConnection(New LanleRix.StoredProcedures.SP(ConnectionTimeOut).StringaConnessione(NomeServer, NomeDatabase))
                Connessione.Open()
                Using Comando As New SqlCommand("Select SIDModuloStampa, DescrizioneModuloStampa from ModuliStampa where TipoModulo = @TipoModulo and SIDOrganizzazione = @SIDOrganizzazione order by DescrizioneModuloStampa", Connessione)
                    ' CShort gives AddWithValue an Int16, so the parameter goes to the server
                    ' typed as smallint.
                    Comando.Parameters.AddWithValue("@TipoModulo", CShort(TipoModulo))
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Using Lettore As SqlDataReader = Comando.ExecuteReader()
                        Do While Lettore.Read()
                            SIDModuli_internal.Add(Lettore.GetGuid(0))
                            ListBoxModuliStampa.Items.Add(Lettore.GetString(1).Trim)
                        Loop
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Any failure while opening, querying or reading ends here; the dialog is not shown
            ' and the ByRef arguments are left untouched.
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End Try
        ' An organisation with no modules of this kind gets a warning instead of an empty dialog.
        If ListBoxModuliStampa.Items.Count = 0 Then
            MsgBox(My.Resources.Nessun_elemento_disponibile, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Return False
        End If
        ' Preselecting the first row means Enter, the AcceptButton, confirms it at once.
        ListBoxModuliStampa.SelectedIndex = 0
        Me.ShowDialog()
        ' A negative index means the dialog was closed without a choice; SIDModuloStampa and
        ' DescrizioneModuloStampa are written only after a choice.
        If IndiceScelto_internal < 0 Then Return False
        SIDModuloStampa = SIDModuli_internal(IndiceScelto_internal)
        ' The description returned is the trimmed text shown in the list, not the raw column
        ' value.
        DescrizioneModuloStampa = CStr(ListBoxModuliStampa.Items(IndiceScelto_internal))
        Return True
    End Function

    Private Sub FormSceltaModuloStampa350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = My.Resources.Modulo_di_stampa
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' A double-click on the list takes the same path as OK; with nothing selected both do nothing
    ''' and the dialog stays open.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click, ListBoxModuliStampa.DoubleClick
        If ListBoxModuliStampa.SelectedIndex < 0 Then Exit Sub
        IndiceScelto_internal = ListBoxModuliStampa.SelectedIndex
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

End Class
