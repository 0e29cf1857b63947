' Shows a modal dialog that assigns or reassigns a help-desk call to an operator through the
' embedded ControlloAssegnazione control, and tells the caller whether the assignment went
' through. ShowDialogConDati sets up the connection settings once, loads the call into the
' control, picks the button caption from the call status and then blocks in ShowDialog. The
' assignment itself runs inside the control. The form closes only when the control raises
' AssegnazioneAvvenuta or the user cancels. The window size is read from the registry on first
' setup and written back on closing.
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Public Class FormAssegnazioneChiamata350

    ''' <summary>
    ''' Guards InizializzaControllo so that its body runs only on the first call for this form
    ''' instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private SIDOrganizzazione_internal As System.Guid
    Private SIDOperatoreAssegnato As System.Guid
    Private AnnoRiferimento_internal As Short
    Private NumeroChiamata_internal As Integer
    Private SIDOperatore_internal As System.Guid
    Private DescrizioneOperatore_internal As String
    Private LoginOperatore_internal As String

    ''' <summary>
    ''' Result flag that ShowDialogConDati reads after the dialog returns; True means no assignment
    ''' happened.
    ''' </summary>
    Private PremutoAnnulla_internal As Boolean = False
    Private SIDGruppoSupportoAssegnato_internal As System.Guid
    Private LogiXSP_internal As StoredProcedures.SP
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro

    ''' <summary>
    ''' Copies the connection and call parameters into fields and creates the stored-procedure
    ''' helper and the registry keys. Because of the guard, a second call on the same instance keeps
    ''' the server, database and timeout from the first call.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            SIDOrganizzazione_internal = SIDOrganizzazione
            AnnoRiferimento_internal = AnnoRiferimento
            NumeroChiamata_internal = NumeroChiamata

            LogiXSP_internal = New SP(ConnectionTimeOut_internal)
            ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro
            ' Restores the last saved window size; FormClosing writes it back, so the size carries
            ' over between openings.
            Me.Width = ChiaviRegistro_internal.FinestraAssegnaChiamata_Width
            Me.Height = ChiaviRegistro_internal.FinestraAssegnaChiamata_Height
        End If

    End Sub
    ''' <summary>
    ''' Esegue lo show dialog del form
    ''' </summary>
    ''' <returns>TRUE se la chiamata è stata assegnata ad un operatore.</returns>
    ''' <remarks>Legge sempre i parametri dalla stored procedure</remarks>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, ByVal SIDTipoChiamata As System.Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer) As Boolean

        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)

        ' Server, database and timeout come from the stored fields, while organisation, call type,
        ' year and number come from the current arguments.
        ControlloAssegnazione.CaricaDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)

        ' Unassigned open states get Assegna, already assigned ones get Riassegna, and in-progress
        ' or suspended states get Assegna again; any other status leaves the caption unchanged.
        Select Case ControlloAssegnazione.StatusChiamata
            Case StoredProcedures.StatusChiamata.APERTA, StoredProcedures.StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE, StoredProcedures.StatusChiamata.APERTA_APPROVATA
                ButtonAssegna.Text = My.Resources.Resources.Assegna
            Case StoredProcedures.StatusChiamata.APERTA_ASSEGNATA, StoredProcedures.StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA, StoredProcedures.StatusChiamata.APERTA_APPROVATA_ASSEGNATA
                ButtonAssegna.Text = My.Resources.Resources.Riassegna
            Case StoredProcedures.StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StoredProcedures.StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE, StoredProcedures.StatusChiamata.APERTA_APPROVATA_ASSEGNATA_IN_LAVORAZIONE, StoredProcedures.StatusChiamata.APERTA_SOSPESA, StoredProcedures.StatusChiamata.APERTA_ASSEGNATA_SOSPESA, StoredProcedures.StatusChiamata.APERTA_SOSPESA_AMMINISTRATIVAMENTE
                ButtonAssegna.Text = My.Resources.Resources.Assegna
        End Select

        PremutoAnnulla_internal = True
        Me.ShowDialog()

        ' Returns True only when the assignment succeeded: the flag is set True before showing and
        ' only AssegnazioneAvvenuta clears it.
        Return Not (PremutoAnnulla_internal)

    End Function

    Private Sub ButtonAssegna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAssegna.Click

        ' Only starts the assignment; the form stays open until the control raises
        ' AssegnazioneAvvenuta.
        ControlloAssegnazione.SPChiamataAssegna()

    End Sub

    ''' <summary>
    ''' ChiaviRegistro_internal is created only in InizializzaControllo, so this save relies on the
    ''' form having been opened through ShowDialogConDati.
    ''' </summary>
    Private Sub FormAssegnazioneChiamata350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ChiaviRegistro_internal.FinestraAssegnaChiamata_Width = Me.Width
        ChiaviRegistro_internal.FinestraAssegnaChiamata_Height = Me.Height

    End Sub

    Private Sub FormAssegnazioneChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()

        Dim PosX As Integer = 0

        ' Tab order is help 0, assign 1, cancel 2.
        ButtonHelp.TabIndex = PosX : PosX = PosX + 1
        ButtonAssegna.TabIndex = PosX : PosX = PosX + 1
        ButtonAnnulla.TabIndex = PosX


    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Assegnazione_chiamata
        ' Load runs after ShowDialogConDati has set the caption, so this check keeps a Riassegna
        ' chosen there. For example, a call in APERTA_ASSEGNATA keeps Riassegna, while any other
        ' caption is reset to Assegna.
        If ButtonAssegna.Text <> My.Resources.Resources.Riassegna Then
            ButtonAssegna.Text = My.Resources.Resources.Assegna
        End If
        ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help35 As New LanleRix.StoredProcedures.Help35
        Dim apriFile As New LanleRix.ModuliComuni.ModuliComuni(30)
        ' Opens the help file at the call-assignment topic, with this form as owner.
        apriFile.ShowHelp(Me, Help35.HelpFile, System.Windows.Forms.HelpNavigator.Topic, Help35.TPHelpDeskTicketAssegnazione)
    End Sub

    Private Sub ControlloAssegnazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloAssegnazione.Load

    End Sub

    ''' <summary>
    ''' Raised by the control once the assignment succeeds; clearing the flag before closing makes
    ''' ShowDialogConDati return True.
    ''' </summary>
    Private Sub OggettoAssegnazione_AssegnazioneAvvenuta() Handles ControlloAssegnazione.AssegnazioneAvvenuta
        PremutoAnnulla_internal = False
        Me.Close()
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' Sets the flag explicitly so the caller receives False after a cancel.
        PremutoAnnulla_internal = True
        Me.Close()
    End Sub
End Class
