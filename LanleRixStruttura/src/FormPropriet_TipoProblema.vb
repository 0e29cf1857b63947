' Shows a modal properties dialog for a problem type, hosting ControlloTipoProblema, which loads
' and saves the record. ShowDialogConDati restores the window size from ChiaviRegistro and has the
' control load the data. It opens the dialog only if loading succeeded, then writes the size back
' and returns ValoreRitorno. OK and Applica set ValoreRitorno and the new description from the
' control's save call. The ValoriModificati and ValoriSalvati events keep the unsaved-changes flag
' and the Applica button in step, so FormClosing can warn before edits are lost.
Imports LanleRix.ModuliComuni
Imports LanleRix.Forms
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures

Public Class FormProprietàTipoProblema
    Dim ChiaviRegistro As ChiaviRegistro
    ''' <summary>
    ''' Stays False unless a button sets it; the last click wins, so a successful Applica followed
    ''' by a failed OK returns False.
    ''' </summary>
    Dim ValoreRitorno As Boolean = False
    Public Function ShowDialogConDati(ByVal TipoAzione As TipoAzioneControllo, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByRef NuovaDescrizione As String, ByRef SwErroreCaricamentoDati As Boolean, ByRef StringaErroreCaricamentoDati As String) As Boolean
        ChiaviRegistro = New ChiaviRegistro
        Me.Width = ChiaviRegistro.FinestraProprietàTipoProblema_Width
        Me.Height = ChiaviRegistro.FinestraProprietàTipoProblema_Height
        ' The control fills SwErroreCaricamentoDati and StringaErroreCaricamentoDati through
        ' ByRef; on error the dialog is never shown and NuovaDescrizione keeps the caller's value.
        ControlloTipoProblema.CaricaDati(TipoAzione, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, SwErroreCaricamentoDati, StringaErroreCaricamentoDati)
        If Not SwErroreCaricamentoDati Then
            Me.ShowDialog()
            NuovaDescrizione = NuovaDescrizione_internal
        End If
        ' Runs whether or not the dialog opened, so the stored size is rewritten even after a load
        ' error.
        ChiaviRegistro.FinestraProprietàTipoProblema_Width = Me.Width
        ChiaviRegistro.FinestraProprietàTipoProblema_Height = Me.Height
        Return ValoreRitorno
    End Function
    ''' <summary>
    ''' Holds the description from the most recent successful save; it is copied out only after
    ''' ShowDialog returns.
    ''' </summary>
    Dim NuovaDescrizione_internal As String = ""
    Dim SwValoriModificati_internal As Boolean = False
    Private Sub FormProprietàTipoProblema_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal Then
            ' Answering No sets e.Cancel so the form stays open; the Me.Close call in
            ' ButtonOK_Click also passes through this check.
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.No Then e.Cancel = True
        End If
    End Sub
    Private Sub FormProprietàTipoProblema_Load(sender As Object, e As EventArgs) Handles Me.Load
        GlobalizzaControlli()
        Dim I As Integer = 0
        ' Tab order runs from the control to Help, OK, Applica and finally Annulla.
        ControlloTipoProblema.TabIndex = I : I += 1
        ButtonHelp.TabIndex = I : I += 1
        ButtonOK.TabIndex = I : I += 1
        ButtonApplica.TabIndex = I : I += 1
        ButtonAnnulla.TabIndex = I
    End Sub
    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_del_tipo_di_problema
        ButtonOK.Text = My.Resources.OK
        ButtonApplica.Text = My.Resources.Applica
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub
    Private Sub ControlloTipoProblema_Load(sender As Object, e As EventArgs) Handles ControlloTipoProblema.Load
    End Sub
    Private Sub ControlloTipoProblema_ValoriModificati() Handles ControlloTipoProblema.ValoriModificati
        SwValoriModificati_internal = True
        ButtonApplica.Enabled = True
    End Sub
    Private Sub ControlloTipoProblema_ValoriSalvati() Handles ControlloTipoProblema.ValoriSalvati
        SwValoriModificati_internal = False
        ButtonApplica.Enabled = False
    End Sub
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        ' The save result decides both the return value and whether the form closes; on False the
        ' dialog stays open for correction.
        ValoreRitorno = ControlloTipoProblema.SPTipoProblemaCreaOModifica
        If ValoreRitorno Then
            NuovaDescrizione_internal = ControlloTipoProblema.DescrizioneTipoProblema
            Me.Close()
        End If
    End Sub
    Private Sub ButtonApplica_Click(sender As Object, e As EventArgs) Handles ButtonApplica.Click
        ValoreRitorno = ControlloTipoProblema.SPTipoProblemaCreaOModifica
        If ValoreRitorno Then
            NuovaDescrizione_internal = ControlloTipoProblema.DescrizioneTipoProblema
        End If
    End Sub
    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        ' Only sets the return value to True; no save call is made here.
        ValoreRitorno = True
    End Sub
    Private Sub ButtonHelp_Click(sender As Object, e As EventArgs) Handles ButtonHelp.Click
        Dim Help As New Help35()
        Dim ModuliComuni1 As New LanleRix.ModuliComuni.ModuliComuni(30)
        ModuliComuni1.ShowHelp(Me, Help.HelpFile, CStr(HelpNavigator.Topic), Help.TPHelpDeskCodiciTipiProblema)
    End Sub
End Class
