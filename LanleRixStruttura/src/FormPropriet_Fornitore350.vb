' Modal dialog that hosts a supplier-properties control, loads it for one organization and
' supplier, and tells the caller whether a save succeeded. ShowDialogConDati stores the connection
' settings once, has the control load its data, then shows the form; OK asks the control to create
' or modify the record and closes only on success. The control's ValoriModificati and
' ValoriSalvati events set and clear a modified flag, which the closing handler checks before
' letting unsaved changes be discarded. On success the caller gets the description, with a
' disabled marker appended when the control reports the supplier disabled.
Imports LanleRix.Registry

Public Class FormProprietàFornitore350
    ''' <summary>
    ''' Guards InizializzaFinestra so connection values and helper objects are set only on the first
    ''' call; later calls with other server values are ignored.
    ''' </summary>
    Private SwFinestraInizializzata As Boolean = False
    Private SwValoriModificati As Boolean = False
    ''' <summary>
    ''' Result returned by ShowDialogConDati; only the OK and cancel handlers change it while the
    ''' dialog is open.
    ''' </summary>
    Private ValoreRitorno As Boolean = False

    Private NomeServer As String
    Private NomeDatabase As String
    Private ConnectionTimeOut As Short

    Private ChiaviRegistro As LanleRix.Registry.ChiaviRegistro
    Private ModuliComuni As LanleRix.ModuliComuni.ModuliComuni
    Private Function InizializzaFinestra(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwFinestraInizializzata Then
            SwFinestraInizializzata = True
            Me.NomeServer = NomeServer
            Me.NomeDatabase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut
            ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro
            ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Function

    Public Function ShowDialogConDati(ByVal NomeServer As String,
                                      ByVal NomeDatabase As String,
                                      ByVal ConnectionTimeOut As Short,
                                      ByVal SIDOrganizzazione As Guid,
                                      ByVal SIDFornitore As Guid,
                                      ByRef DescrizioneFornitore As String) As Boolean
        ' Reset on every call so a reused form does not report an earlier success when closed from
        ' the title bar.
        ValoreRitorno = False
        InizializzaFinestra(NomeServer, NomeDatabase, ConnectionTimeOut)

        ControlloProprietàFornitore.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDFornitore)

        Me.ShowDialog()

        If ValoreRitorno Then
            DescrizioneFornitore = ControlloProprietàFornitore.DescrizioneFornitore
            If ControlloProprietàFornitore.SwDisabled Then
                ' For example "Rossi" becomes "Rossi (" followed by the uppercased resource text
                ' and ")".
                DescrizioneFornitore = DescrizioneFornitore & " (" & My.Resources.Resources.Disabilitato.ToUpper & ")"
            End If
        End If

        ShowDialogConDati = ValoreRitorno
    End Function

    Private Sub FormProprietàFornitore_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati Then
            ' Answering No sets e.Cancel, so the dialog stays open and ShowDialog does not return
            ' yet.
            If MsgBox(My.Resources.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire,
                                        vbExclamation Or vbYesNo, My.Resources.Resources.Attenzione) = MsgBoxResult.No Then e.Cancel = True
        End If
    End Sub

    Private Sub FormProprietàFornitore_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim TabIndex As Integer
        Call GlobalizzaControlli()

        ' Tab order runs from the data control to Help, OK and then cancel.
        TabIndex = 0
        Me.ControlloProprietàFornitore.TabIndex = TabIndex : TabIndex += 1
        Me.ButtonHelp.TabIndex = TabIndex : TabIndex += 1
        Me.ButtonOK.TabIndex = TabIndex : TabIndex += 1
        Me.ButtonAnnulla.TabIndex = TabIndex

    End Sub

    Private Sub FormProprietàFornitore_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Focus is set on Shown rather than Load, because controls take focus only once the form
        ' is visible.
        Me.ControlloProprietàFornitore.SetFocusIniziale()
    End Sub

#Region " GLOBALIZZAZIONE "
    Public Sub GlobalizzaControlli()
        ' Modifica gli oggetti grafici in relazione alla cultura 
        Me.Text = My.Resources.Resources.Proprietà_del_fornitore

        ButtonOK.Text = My.Resources.Resources.OK
        ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub
#End Region

    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' The control's save routine decides the result; on False the form stays open so the user
        ' can correct the values.
        ValoreRitorno = ControlloProprietàFornitore.SPFornitoreCreaOModifica
        If ValoreRitorno Then
            Me.Close()
        End If
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno = False
        Me.Close()
    End Sub

    Private Sub ControlloProprietàFornitore_Load(sender As Object, e As EventArgs) Handles ControlloProprietàFornitore.Load

    End Sub

    Private Sub ControlloProprietàFornitore_ValoriModificati() Handles ControlloProprietàFornitore.ValoriModificati
        SwValoriModificati = True
    End Sub

    Private Sub ControlloProprietàFornitore_ValoriSalvati() Handles ControlloProprietàFornitore.ValoriSalvati
        SwValoriModificati = False
    End Sub

    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        Dim Help As New LanleRix.StoredProcedures.Help35
        ' Uses the ModuliComuni object created in InizializzaFinestra, so this works only after
        ' ShowDialogConDati has run.
        ModuliComuni.ShowHelp(Me, Help.HelpFile, &H80000001, Help.TPFornitori)
    End Sub

End Class
