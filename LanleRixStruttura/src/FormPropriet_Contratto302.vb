''' <summary>
''' Dialog that shows and saves one contract's properties through the hosted ControlloContratto302
''' control. ShowDialogConDati has the control load the contract first and opens the form only if
''' loading succeeds. OK asks the control to create or modify the record; on success it copies the
''' description back, sets the return value to True and closes. The ValoriModificati and
''' ValoriSalvati events set and clear a flag that FormClosing checks before it lets unsaved edits
''' be discarded. The caller therefore gets True only after a successful save, together with the
''' saved description.
''' </summary>
Public Class FormProprietàContratto302

#Region " Dichiarazioni "
    Private ValoreRitorno_internal As Boolean = False
    Private SwValoriModificati_internal As Boolean = False
    Private DescrizioneContratto_internal As String = ""
#End Region

#Region " Finestra di dialogo con dati "
    ''' <summary>
    ''' If CaricaDati fails, the form is never shown, DescrizioneContratto is left untouched and the
    ''' current return flag is returned. If the user leaves without saving, the caller gets back the
    ''' description as loaded, because the internal copy changes only on a successful OK.
    ''' </summary>
    Function ShowDialogConDati(ByVal NomeServer As String, _
                               ByVal NomeDataBase As String, _
                               ByVal ConnectionTimeOut As Int16, _
                               ByVal SIDOrganizzazione As Guid, _
                               ByVal SIDContratto As Guid, _
                               ByRef DescrizioneContratto As String) As Boolean

        If ControlloContratto302.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDContratto) Then
            Me.DescrizioneContratto_internal = ControlloContratto302.DescrizioneContratto

            Me.ShowDialog()

            DescrizioneContratto = Me.DescrizioneContratto_internal
        End If

        Return ValoreRitorno_internal
    End Function
#End Region

#Region " Chiusura "
    Private Sub FormProprietàContratto302_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' This check runs on every way of closing, including the window's close box and Me.Close
        ' from OK. Answering No sets e.Cancel and keeps the dialog open with its edits.
        If SwValoriModificati_internal = True Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub
#End Region

#Region " Caricamento "
    Private Sub FormProprietàContratto302_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()
    End Sub

    Private Sub FormProprietàContratto302_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Focus is set on Shown rather than on Load, because a control cannot take focus until the
        ' form is visible.
        Me.ControlloContratto302.SetFocusIniziale()
    End Sub
#End Region

#Region " Globalizzazione "
    Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_del_contratto
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub
#End Region

#Region " Help "
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim oHelp30 As New LanleRix.StoredProcedures.Help35

        Dim oModuliComuni As New ModuliComuni.ModuliComuni(30)
        Call oModuliComuni.ShowHelp(Me, oHelp30.HelpFile, CStr(HelpNavigator.Topic), oHelp30.TPFornitoriSupportoContratti)
    End Sub
#End Region

#Region " Bottone annulla "
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

    End Sub
#End Region

#Region " Bottone OK "
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' If the save fails, the form stays open and the return flag keeps its current value.
        If ControlloContratto302.SPContrattoCreaOModifica = True Then
            Me.DescrizioneContratto_internal = ControlloContratto302.DescrizioneContratto

            Me.ValoreRitorno_internal = True
            Me.Close()
        End If
    End Sub
#End Region

#Region " Valori modificati "
    Private Sub ControlloContratto302_ValoriModificati() Handles ControlloContratto302.ValoriModificati
        ' Any edit reported by the control arms the confirmation prompt in FormClosing.
        Me.SwValoriModificati_internal = True
    End Sub
#End Region

#Region " Valori salvati "
    Private Sub ControlloContratto302_ValoriSalvati() Handles ControlloContratto302.ValoriSalvati
        ' Once the control reports a save, closing no longer prompts.
        Me.SwValoriModificati_internal = False
    End Sub
#End Region

End Class
