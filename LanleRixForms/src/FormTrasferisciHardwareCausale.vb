''' <summary>
''' Dialog of the call controls (ModificaChiamata250/300/302): asks for the transfer reason and moves
''' the call's hardware item from its current location to the chosen one (SPHardwareSposta). OK only
''' when the move succeeded; on failure the error is shown and the dialog stays open. The structure
''' tree has its own dialog (012) that also moves the tree node.
''' </summary>
Public Class FormTrasferisciHardwareCausale
    Inherits System.Windows.Forms.Form

    Friend WithEvents LabelCausaleTrasferimento As New Label
    Friend WithEvents TextBoxCausaleTrasferimento As New TextBox
    Friend WithEvents ButtonOK As New Button
    Friend WithEvents ButtonAnnulla As New Button

    ''' <summary>
    ''' Set to True only after a successful move; ShowDialogConDati reads it after the dialog closes
    ''' to choose between OK and Abort.
    ''' </summary>
    Private TrasferimentoOK As Boolean = False
    ''' <summary>
    ''' These fields are filled only by ShowDialogConDati and read by ButtonOK_Click, so opening the
    ''' form with plain ShowDialog sends empty names and Guid.Empty identifiers to the procedure.
    ''' </summary>
    Private NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Short
    Private SIDOrganizzazione As Guid
    Private SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa, SIDRoomDa, SIDPostazioneDa As Guid
    Private SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazioneA As Guid
    Private SIDHardware As Guid

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False : Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(420, 110)
        LabelCausaleTrasferimento.SetBounds(12, 12, 396, 18)
        TextBoxCausaleTrasferimento.SetBounds(12, 34, 396, 22)
        ButtonOK.SetBounds(252, 72, 75, 26)
        ButtonAnnulla.SetBounds(333, 72, 75, 26)
        Me.Controls.AddRange(New Control() {LabelCausaleTrasferimento, TextBoxCausaleTrasferimento, ButtonOK, ButtonAnnulla})
        ' Enter clicks ButtonOK, so pressing Enter in the text box runs the move just as clicking
        ' does.
        Me.AcceptButton = ButtonOK
        Me.CancelButton = ButtonAnnulla
    End Sub

    ''' <summary>
    ''' The result is always OK or Abort; the form's own DialogResult is ignored, so Annulla, Esc
    ''' and the close box all return Abort.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Int16, ByVal Organizzazione As Guid,
                                      ByVal AreaDa As Guid, ByVal SitoDa As Guid, ByVal BuildingDa As Guid, ByVal PianoDa As Guid, ByVal RoomDa As Guid, ByVal PostazioneDa As Guid,
                                      ByVal AreaA As Guid, ByVal SitoA As Guid, ByVal BuildingA As Guid, ByVal PianoA As Guid, ByVal RoomA As Guid, ByVal PostazioneA As Guid,
                                      ByVal Hardware As Guid) As DialogResult
        ' The flag is reset first so that a reused instance cannot report OK left over from an
        ' earlier transfer.
        TrasferimentoOK = False
        NomeServer = Server : NomeDataBase = DataBase : ConnectionTimeOut = ConnTimeOut
        SIDOrganizzazione = Organizzazione
        SIDAreaDa = AreaDa : SIDSitoDa = SitoDa : SIDBuildingDa = BuildingDa : SIDPianoDa = PianoDa : SIDRoomDa = RoomDa : SIDPostazioneDa = PostazioneDa
        SIDAreaA = AreaA : SIDSitoA = SitoA : SIDBuildingA = BuildingA : SIDPianoA = PianoA : SIDRoomA = RoomA : SIDPostazioneA = PostazioneA
        SIDHardware = Hardware
        ' The return value of ShowDialog is dropped because the outcome comes from
        ' TrasferimentoOK.
        Me.ShowDialog()
        Return If(TrasferimentoOK, DialogResult.OK, DialogResult.Abort)
    End Function

    Private Sub FormTrasferisciHardwareCausale_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = My.Resources.Causale_trasferimento
        LabelCausaleTrasferimento.Text = My.Resources.Causale_trasferimento
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        TextBoxCausaleTrasferimento.Text = ""
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' A new SP object is built on every click, so each retry after an error starts with fresh
        ' error state.
        Dim LogiXSP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        ' The reason is trimmed but not checked, so an empty or blank reason is sent to the
        ' procedure as an empty string.
        LogiXSP.SPHardwareSposta(NomeServer, NomeDataBase, False, SIDOrganizzazione,
                                 SIDAreaDa, SIDSitoDa, SIDBuildingDa, SIDPianoDa, SIDRoomDa, SIDPostazioneDa,
                                 SIDAreaA, SIDSitoA, SIDBuildingA, SIDPianoA, SIDRoomA, SIDPostazioneA,
                                 SIDHardware, Trim(TextBoxCausaleTrasferimento.Text), False)
        If LogiXSP.ErroreProcedura = False Then
            ' The flag must be set before Close, because ShowDialog returns as soon as the form
            ' closes.
            TrasferimentoOK = True
            Me.Close()
        Else
            ' The form stays open, so the user can change the reason and press OK again, or
            ' cancel.
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

End Class
