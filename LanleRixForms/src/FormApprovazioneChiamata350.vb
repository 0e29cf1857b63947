''' <summary>
''' Modal dialog for approving or disapproving a call. ShowDialogConDati stores the connection
''' settings on the first call only, keeps the call's keys, loads the embedded
''' ControlloApprovazioneChiamata and then blocks until the form closes. While it is open, events
''' from the control switch the action button's caption and track unsaved changes. The action button
''' asks the control to run the operation, and the dialog closes only if that succeeds.
''' ShowDialogConDati returns True only after that successful path.
''' </summary>
Public Class FormApprovazioneChiamata350
    ''' <summary>
    ''' Guard for InizializzaControllo: once it is True, later calls keep the first server,
    ''' database, timeout and SP instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Set True by ValoriModificati and False by ValoriSalvati. FormClosing reads it to decide
    ''' whether to ask before discarding changes.
    ''' </summary>
    Private SwControlloModificato_internal As Boolean = False
    ''' <summary>
    ''' Reset to False on every ShowDialogConDati call and set True only in
    ''' ButtonApprovaODisapprova_Click after the control reports success.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False

    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    Private SIDOrganizzazione_internal As Guid
    Private SIDTipoChiamata_internal As Guid
    Private AnnoRiferimento_internal As Int16
    Private NumeroChiamata_internal As Int32

    ''' <summary>
    ''' Only the first call's arguments take effect, so a reused form ignores later different
    ''' connection values here.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
        End If
    End Sub

    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, _
        ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Int32) As Boolean

        Me.InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        ' The reset makes a dialog closed with Annulla, or with the window box, return False even
        ' if an earlier showing returned True.
        ValoreRitorno_internal = False

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata

        ' Data is loaded before ShowDialog so the control is filled when the form appears.
        Me.ControlloApprovazioneChiamata.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        ' Blocks until the form closes; the button handler may set ValoreRitorno_internal in the
        ' meantime.
        Me.ShowDialog()
        Return ValoreRitorno_internal
    End Function

    Private Sub FormApprovazioneChiamata350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Defaults to Yes so closing goes ahead when nothing was modified; only an explicit No
        ' keeps the form open.
        Dim Risposta As MsgBoxResult = MsgBoxResult.Yes
        If SwControlloModificato_internal Then
            Risposta = MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Proseguendo_le_modifiche_andranno_perdute_Vuoi_proseguire, _
                              MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
        End If
        If Risposta = MsgBoxResult.No Then
            ' This also cancels the Close() issued after a successful approval if the modified
            ' flag is still True.
            e.Cancel = True
        End If
    End Sub

    Private Sub FormApprovazioneChiamata350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim jj As Int32 = 0

        Me.GlobalizzaControlli()

        ' Tab order is assigned in sequence: the control 0, Help 1, the action button 2, Annulla
        ' 3.
        jj = 0
        Me.ControlloApprovazioneChiamata.TabIndex = jj : jj += 1
        Me.ButtonHelp.TabIndex = jj : jj += 1
        Me.ButtonApprovaODisapprova.TabIndex = jj : jj += 1
        Me.ButtonAnnulla.TabIndex = jj
    End Sub

    Private Sub GlobalizzaControlli()
        Me.Text = My.Resources.Approvazione_ticket

        ' Starts as Approva until the control raises CambioTipoApprovazione.
        Me.ButtonApprovaODisapprova.Text = My.Resources.Approva
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' True shows Approva and False shows Disapprova on the single action button.
    ''' </summary>
    Private Sub ControlloApprovazioneChiamata_CambioTipoApprovazione(ByVal SwApprova As Boolean) Handles ControlloApprovazioneChiamata.CambioTipoApprovazione
        If SwApprova Then
            Me.ButtonApprovaODisapprova.Text = My.Resources.Approva
        Else
            Me.ButtonApprovaODisapprova.Text = My.Resources.Disapprova
        End If
    End Sub

    Private Sub ControlloApprovazioneChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloApprovazioneChiamata.Load
        ' Non fare nulla
    End Sub

    Private Sub ButtonApprovaODisapprova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApprovaODisapprova.Click
        ' If the control's method returns False, the form stays open and the return value remains
        ' False.
        If Me.ControlloApprovazioneChiamata.SPApprovaOSPDisapprovaEChiudi() Then
            ' Tutto ha funzionato. Chiudi la finestra
            Me.ValoreRitorno_internal = True
            Me.Close()
        End If
    End Sub

    Private Sub ControlloApprovazioneChiamata_ValoriModificati() Handles ControlloApprovazioneChiamata.ValoriModificati
        Me.SwControlloModificato_internal = True
    End Sub

    Private Sub ControlloApprovazioneChiamata_ValoriSalvati() Handles ControlloApprovazioneChiamata.ValoriSalvati
        Me.SwControlloModificato_internal = False
    End Sub


    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help As New LanleRix.StoredProcedures.Help35
        Dim ToolBox As New LanleRix.ModuliComuni.ModuliComuni(30)

        ' The Topic navigator is passed as its string form together with the help file and topic
        ' taken from Help35.
        ToolBox.ShowHelp(Me, Help.HelpFile, CStr(HelpNavigator.Topic), Help.TPHelpDeskTicketApprovazione)
    End Sub
End Class
