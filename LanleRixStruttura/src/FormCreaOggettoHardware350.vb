' Dialog that hosts ControlloOggettoHardware350 to create hardware objects at a location picked in
' a tree. ShowDialogConDati runs setup once, copies the location SIDs from the node's Tag, has the
' hosted control load its data with FunzioniRentador.GUID_NULLO as the hardware SID, and then
' shows the form modally. The control's ValoriModificati and ValoriSalvati events set and clear a
' dirty flag. FormClosing reads that flag to ask before discarding edits, and OK closes the form
' only when the control reports a successful save.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Public Class FormCreaOggettoHardware350

    ''' <summary>
    ''' Guards InizializzaControllo so its setup runs once per form instance; later calls with
    ''' different server values are ignored.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Dirty flag: set by ValoriModificati; cleared after loading, on ValoriSalvati and after a
    ''' successful OK; read by FormClosing.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    Private ProgressBarCaricamentoDati_internal As ProgressBar
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = Nothing
    Private ChiaviRegistro_internal As ChiaviRegistro
    Private LogiXSP_internal As SP

    Private SIDOrganizzazione_internal As Guid
    Private SIDArea_internal As Guid
    Private SIDSito_internal As Guid
    Private SIDBuilding_internal As Guid
    Private SIDPiano_internal As Guid
    Private SIDRoom_internal As Guid
    Private SIDPostazione_internal As Guid
    Private SIDHardware_internal As Guid


    ''' <summary>
    ''' Only the first call takes effect. The stored timeout is reused later by the help button.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        If Not SwControlloInizializzato_internal Then

            SwControlloInizializzato_internal = True

            ChiaviRegistro_internal = New ChiaviRegistro
            LogiXSP_internal = New SP(ConnectionTimeOut)
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

        End If


    End Sub

    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal NodoSelezionato As TreeNode, ByRef ProgressBarCaricamento As ProgressBar)

        ' CaricaDati below still receives this method's own arguments, even when an earlier
        ' initialization stored different ones.
        If Not SwControlloInizializzato_internal Then InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)


        ' Tag is read late-bound, so the node's Tag must expose all seven SID members or this
        ' fails at run time; SIDHardware_internal is not set here.
        SIDOrganizzazione_internal = NodoSelezionato.Tag.SIDOrganizzazione
        SIDArea_internal = NodoSelezionato.Tag.SIDArea
        SIDSito_internal = NodoSelezionato.Tag.SIDSito
        SIDBuilding_internal = NodoSelezionato.Tag.SIDBuilding
        SIDPiano_internal = NodoSelezionato.Tag.SIDPiano
        SIDRoom_internal = NodoSelezionato.Tag.SIDRoom
        SIDPostazione_internal = NodoSelezionato.Tag.SIDPostazione

        ProgressBarCaricamentoDati_internal = ProgressBarCaricamento

        ControlloOggettoHardware350.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione_internal, SIDArea_internal, SIDSito_internal, SIDBuilding_internal, SIDPiano_internal, SIDRoom_internal, SIDPostazione_internal, FunzioniRentador.GUID_NULLO)

        ' Cleared after CaricaDati, so change events raised while the control loads do not count
        ' as user edits.
        SwValoriModificati_internal = False

        ' Blocks until the form closes.
        Me.ShowDialog()

    End Sub
    Private Sub FormCreaOggettoHardwareMultiplo350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' With pending edits, answering No sets Cancel and keeps the form open. With no edits,
        ' closing always proceeds.
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If

    End Sub

    Private Sub FormCreaOggettoHardwareMultiplo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        GlobalizzaControlli()

        ' Tab order becomes Help 0, OK 1, Annulla 2.
        Dim i As Integer = 0
        ButtonHelp.TabIndex = i : i += 1
        ButtonOK.TabIndex = i : i += 1
        ButtonAnnulla.TabIndex = i

    End Sub

    Private Sub FormCreaOggettoHardwareMultiplo350_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown

        ' Focus is set in Shown rather than Load because controls take focus only once the form is
        ' visible.
        ControlloOggettoHardware350.SetFocusIniziale()

    End Sub


    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Creazione_nuovi_oggetti_hardware
        ButtonOK.Text = My.Resources.Crea_oggetti
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' Cleared only after a successful save so that Me.Close does not trigger the discard
        ' prompt in FormClosing.
        If ControlloOggettoHardware350.SPHardwareCreaOModifica() Then
            SwValoriModificati_internal = False
            Me.Close()
        End If

    End Sub
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim Help As New Help35
        ' Uses the timeout stored by InizializzaControllo. It stays at its default of zero if this
        ' form was never initialized.
        Dim MC As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        MC.ShowHelp(Me, Help.HelpFile, HelpNavigator.Topic, Help.TPAssetSchedeHardwareCreazione)

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

    End Sub

    Private Sub ControlloCreaOggettiHardwareMultipli350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloOggettoHardware350.Load

    End Sub

    Private Sub ControlloCreaOggettiHardwareMultipli350_ValoriModificati() Handles ControlloOggettoHardware350.ValoriModificati

        ' Raised by the hosted control whenever the user edits a value.
        SwValoriModificati_internal = True

    End Sub
    Private Sub ControlloOggettoHardware350_ValoriSalvati() Handles ControlloOggettoHardware350.ValoriSalvati

        ' The control has saved on its own, so a later close must not prompt.
        SwValoriModificati_internal = False

    End Sub

End Class
