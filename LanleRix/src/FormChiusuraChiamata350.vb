' Shows a modal dialog that closes a help-desk call through the embedded ControlloChiudiChiamata
' control and tells the caller whether the close was saved. ShowDialogConDati stores the call
' keys, loads the control, chooses the close button's caption and enabled state, then blocks in
' ShowDialog. Edits in the control raise ValoriModificati, which marks the form dirty and enables
' closing only when all three solution types are chosen. A successful SPChiamataChiudi clears both
' the cancel and dirty flags before closing; otherwise FormClosing asks before discarding changes.
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Public Class FormChiusuraChiamata350

    ''' <summary>
    ''' Dirty flag set by ValoriModificati; while it is True, FormClosing asks for confirmation.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    Private FormatoDataOraLunga_internal As String
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As Version
    Private SIDOrganizzazione_internal As System.Guid
    Private SIDTipoChiamata_internal As System.Guid
    Private AnnoRiferimento_internal As Integer
    Private NumeroChiamata_internal As Long
    Private LoginOperatoreChiusura_internal As String
    Private DataChiusura_internal As DateTime
    Private SIDRiparazione_internal As System.Guid
    Private DescrizioneRiparazione_internal As String
    Private NoteRiparazione_internal As String
    ''' <summary>
    ''' Starts True and is cleared only by a successful close, so every other way out returns False.
    ''' </summary>
    Private PremutoAnnulla_internal As Boolean = True
    ''' <summary>
    ''' Esegue lo show dialog del form
    ''' </summary>
    ''' <returns>TRUE se la chiamata è stata chiusa.</returns>
    ''' <remarks>Legge sempre i parametri dalla stored procedure</remarks>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As Boolean

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoChiamata_internal = SIDTipoChiamata
        AnnoRiferimento_internal = AnnoRiferimento
        NumeroChiamata_internal = NumeroChiamata

        ' Year and number are passed on from the widened Integer and Long fields.
        ControlloChiudiChiamata.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal, NumeroChiamata_internal)

        ' A call that is already closed shows Modifica and starts disabled; an open call shows
        ' Chiudi and starts enabled.
        If ControlloChiudiChiamata.SwChiamataChiusa = True Then
            ButtonChiudi.Text = My.Resources.Resources.Modifica
            ButtonChiudi.Enabled = False
        Else
            ButtonChiudi.Text = My.Resources.Resources.Chiudi
            ButtonChiudi.Enabled = True
        End If

        Me.ShowDialog()

        Return Not (PremutoAnnulla_internal)


    End Function

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click

        ' The form closes only when SPChiamataChiudi returns True; on False it stays open with
        ' both flags unchanged.
        If ControlloChiudiChiamata.SPChiamataChiudi Then
            PremutoAnnulla_internal = False
            ' Cleared before Close so that FormClosing does not ask to discard changes that were
            ' just saved.
            SwValoriModificati_internal = False
            Me.Close()
        End If

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

    End Sub
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help35 As New LanleRix.StoredProcedures.Help35
        Dim apriFile As New LanleRix.ModuliComuni.ModuliComuni(30)
        apriFile.ShowHelp(Me, Help35.HelpFile, System.Windows.Forms.HelpNavigator.Topic, Help35.TPHelpDeskTicketChiusura)
    End Sub

    Private Sub FormChiusuraChiamata350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Answering Yes lets the close go ahead and loses the edits; No sets Cancel and keeps the
        ' dialog open.
        If SwValoriModificati_internal = True Then
            If MsgBox(My.Resources.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, _
                      MsgBoxStyle.Exclamation Or _
                      MsgBoxStyle.YesNo, _
                      My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
            Exit Sub
        End If

    End Sub

    Private Sub FormChiusuraChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()

        Dim PosX As Integer = 0

        ' Tab order is help 0, close 1, cancel 2.
        ButtonHelp.TabIndex = PosX : PosX = PosX + 1
        ButtonChiudi.TabIndex = PosX : PosX = PosX + 1
        ButtonAnnulla.TabIndex = PosX

    End Sub

    Public Sub GlobalizzaControlli()
        ' The close button's caption is not set here because ShowDialogConDati has already chosen
        ' it before Load runs.
        Me.Text = My.Resources.Resources.Chiusura_chiamata
        ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub
    Private Sub ControlloChiudiChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloChiudiChiamata.Load

    End Sub

    Private Sub ControlloChiudiChiamata_ValoriModificati() Handles ControlloChiudiChiamata.ValoriModificati
        SwValoriModificati_internal = True
        ' Each edit recomputes the enabled state. For example, with solution types 1 and 2 set and
        ' 3 still GUID_NULLO, the button is disabled. The non-short-circuit And evaluates all
        ' three properties every time. This also enables the Modifica button of an already closed
        ' call once all three are set.
        If ControlloChiudiChiamata.SIDTipoSoluzione1 <> GUID_NULLO _
        And ControlloChiudiChiamata.SIDTipoSoluzione2 <> GUID_NULLO _
        And ControlloChiudiChiamata.SIDTipoSoluzione3 <> GUID_NULLO Then
            ButtonChiudi.Enabled = True
        Else
            ButtonChiudi.Enabled = False
        End If
    End Sub
End Class
