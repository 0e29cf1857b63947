''' <summary>
''' Asks the user for a free-text reason for moving a hardware item between two locations and runs
''' the move through the SP stored-procedure layer. The caller passes the connection settings, the
''' item's tree node and the source and destination location identifiers to ShowDialogConDati, which
''' stores them in fields and shows the form modally. The OK handler reads those fields, calls the
''' move procedure and, on success, prunes the tree node and sets a success flag. After the dialog
''' closes, ShowDialogConDati turns that flag into OK or Abort for the caller.
''' </summary>
Public Class FormTrasferisciHardwareCausale
    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim ConnectionTimeOut As Int16
    Dim NodoPadre As TreeNode
    Dim SIDOrganizzazione As Guid
    Dim SIDAreaDa As Guid
    Dim SIDSitoDa As Guid
    Dim SIDBuildingDa As Guid
    Dim SIDPianoDa As Guid
    Dim SIDRoomDa As Guid
    Dim SIDPostazioneDa As Guid
    Dim SIDAreaA As Guid
    Dim SIDSitoA As Guid
    Dim SIDBuildingA As Guid
    Dim SIDPianoA As Guid
    Dim SIDRoomA As Guid
    Dim SIDPostazioneA As Guid
    Dim SIDHardware As Guid
    Dim CausaleTrasferimento As String
    ''' <summary>
    ''' Set True only after a successful move. Cancelling, closing the window or a failed move all
    ''' leave it False, which ShowDialogConDati turns into Abort.
    ''' </summary>
    Dim TrasferimentoOK As Boolean

    Public Overloads Function ShowDialogConDati(ByVal Server As String, _
                                                ByVal DataBase As String, _
                                                ByVal ConnTimeOut As Int16, _
                                                ByVal Nodo As TreeNode, _
                                                ByVal Organizzazione As Guid, _
                                                ByVal AreaDa As Guid, _
                                                ByVal SitoDa As Guid, _
                                                ByVal BuildingDa As Guid, _
                                                ByVal PianoDa As Guid, _
                                                ByVal RoomDa As Guid, _
                                                ByVal PostazioneDa As Guid, _
                                                ByVal AreaA As Guid, _
                                                ByVal SitoA As Guid, _
                                                ByVal BuildingA As Guid, _
                                                ByVal PianoA As Guid, _
                                                ByVal RoomA As Guid, _
                                                ByVal PostazioneA As Guid, _
                                                ByVal Hardware As Guid) As DialogResult

        'Carica inizialmente la causale e poi lo passa alla procedura per lo spostamento

        TrasferimentoOK = False

        ' Everything is stored in fields because the move itself runs later, in ButtonOK_Click,
        ' while ShowDialog is blocking.
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        NodoPadre = Nodo
        SIDOrganizzazione = Organizzazione
        SIDAreaDa = AreaDa
        SIDSitoDa = SitoDa
        SIDBuildingDa = BuildingDa
        SIDPianoDa = PianoDa
        SIDRoomDa = RoomDa
        SIDPostazioneDa = PostazioneDa
        SIDAreaA = AreaA
        SIDSitoA = SitoA
        SIDBuildingA = BuildingA
        SIDPianoA = PianoA
        SIDRoomA = RoomA
        SIDPostazioneA = PostazioneA
        SIDHardware = Hardware
        Me.ShowDialog()
        If TrasferimentoOK = True Then
            ShowDialogConDati = DialogResult.OK
        Else
            ShowDialogConDati = DialogResult.Abort
        End If
    End Function

    Private Sub FormTrasferisciHardwareCausale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()

        LabelCausaleTrasferimento.BackColor = SystemColors.Control

        TextBoxCausaleTrasferimento.Text = ""

        ' Tab order: reason 0, OK 1, cancel 2.
        Dim IndiceTab As Integer = 0
        TextBoxCausaleTrasferimento.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        ButtonOK.TabIndex = IndiceTab : IndiceTab = IndiceTab + 1
        ButtonAnnulla.TabIndex = IndiceTab

    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Causale_trasferimento_oggetto

        LabelCausaleTrasferimento.Text = My.Resources.Causale_trasferimento
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        ' A new SP object is built on each click from the stored connection settings, so each
        ' retry after an error uses a fresh instance.
        Dim LogiXSP As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' Surrounding spaces are removed; an empty reason is passed on as an empty string, with no
        ' check here.
        CausaleTrasferimento = Trim(TextBoxCausaleTrasferimento.Text)

        LogiXSP.SPHardwareSposta(NomeServer, _
                                 NomeDataBase, _
                                 False, _
                                 SIDOrganizzazione, _
                                 SIDAreaDa, _
                                 SIDSitoDa, _
                                 SIDBuildingDa, _
                                 SIDPianoDa, _
                                 SIDRoomDa, _
                                 SIDPostazioneDa, _
                                 SIDAreaA, _
                                 SIDSitoA, _
                                 SIDBuildingA, _
                                 SIDPianoA, _
                                 SIDRoomA, _
                                 SIDPostazioneA, _
                                 SIDHardware, _
                                 CausaleTrasferimento, _
                                 False)
        ' The tree is changed only after the procedure reports no error, so a failed move leaves
        ' the node where it was.
        If LogiXSP.ErroreProcedura = False Then
            TrasferimentoOK = True
            ' GetNodeCount(False) counts only the parent's direct children. Example: a parent with
            ' three children loses only this node and keeps two; if this is the only child, the
            ' branch below decides whether the now-empty parent goes too. The node is expected to
            ' have a parent.
            If NodoPadre.Parent.GetNodeCount(False) > 1 Then
                NodoPadre.Remove()
            Else
                ' Only when the item comes from the GUID_POSTAZIONE_SCARICO_250 workstation is its
                ' emptied parent removed as well, which takes this node with it.
                If SIDPostazioneDa = GUID_POSTAZIONE_SCARICO_250 Then
                    NodoPadre.Parent.Remove()
                Else
                    NodoPadre.Remove()
                End If
            End If
            Me.Close()
        Else
            ' The form stays open after a failure, so the user can edit the reason and press OK
            ' again.
            TrasferimentoOK = False
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub
End Class
