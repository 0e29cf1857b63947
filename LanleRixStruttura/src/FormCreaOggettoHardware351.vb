''' <summary>
''' Dialog form that hosts ControlloOggettoHardware351 to create new hardware objects under the
''' location chosen in a tree. ShowDialogConDati is the entry point: it initializes the form once,
''' copies the location SIDs from the selected node's Tag, has the hosted control load its data,
''' clears the modified flag and shows the form modally. The control's ValoriModificati and
''' ValoriSalvati events set and clear that shared flag, and FormClosing reads it to ask before
''' edits are discarded. ButtonOK closes the form only when the control's save call returns True.
''' </summary>
Public Class FormCreaOggettoHardware351

    ''' <summary>
    ''' Guards InizializzaControllo so its setup runs once per form instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    ''' <summary>
    ''' Set by the control's ValoriModificati event and cleared after loading, after a save and
    ''' after a successful OK. While it is True, closing asks for confirmation.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False

    ''' <summary>
    ''' Holds the progress bar the caller passes to ShowDialogConDati.
    ''' </summary>
    Dim ProgressBarCaricamentoDati_internal As ProgressBar

    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix = Nothing
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    ''' <summary>
    ''' Location SIDs copied from the selected tree node and forwarded to CaricaDati.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    Private SIDArea_internal As Guid
    Private SIDSito_internal As Guid
    Private SIDBuilding_internal As Guid
    Private SIDPiano_internal As Guid
    Private SIDRoom_internal As Guid
    Private SIDPostazione_internal As Guid
    Private SIDHardware_internal As Guid

#Region " **************************************************************** InizializzaControllo "
    Public Sub InizializzaControllo( _
                            ByVal NomeServer As String, _
                            ByVal NomeDatabase As String, _
                            ByVal ConnectionTimeOut As Short _
                                   )

        ' Once initialized, later calls keep the first server, database and timeout, so a second
        ' call with different values changes nothing.
        If SwControlloInizializzato_internal Then Exit Sub

        SwControlloInizializzato_internal = True

        ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro
        ' The stored-procedure helper receives the timeout when it is built, so the first
        ' initialization fixes that value.
        LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        ' *** Memorizza le proprietà
        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

    End Sub
#End Region

#Region " **************************************************************** Shared Method Show con dati "
    Public Sub ShowDialogConDati( _
                                ByVal NomeServer As String, _
                                ByVal NomeDataBase As String, _
                                ByVal ConnectionTimeOut As Int16, _
                                ByVal NodoSelezionato As TreeNode, _
                                ByRef ProgressBarCaricamento As System.Windows.Forms.ProgressBar _
                                 )

        ' The stored fields are filled only on the first show, but the NomeServer, NomeDataBase
        ' and ConnectionTimeOut arguments of every call still go straight to CaricaDati.
        If Not SwControlloInizializzato_internal Then
            InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        End If

        ' Tag is read late-bound and must expose all seven SID members. A missing member fails at
        ' run time, and a Nothing node or Tag throws before the dialog opens.
        SIDOrganizzazione_internal = NodoSelezionato.Tag.SIDOrganizzazione
        SIDArea_internal = NodoSelezionato.Tag.SIDArea
        SIDSito_internal = NodoSelezionato.Tag.SIDSito
        SIDBuilding_internal = NodoSelezionato.Tag.SIDBuilding
        SIDPiano_internal = NodoSelezionato.Tag.SIDPiano
        SIDRoom_internal = NodoSelezionato.Tag.SIDRoom
        SIDPostazione_internal = NodoSelezionato.Tag.SIDPostazione

        ProgressBarCaricamentoDati_internal = ProgressBarCaricamento

        ' Loads the control with the location SIDs and passes FunzioniRentador.GUID_NULLO as the
        ' final argument.
        ControlloOggettoHardware351.CaricaDati( _
                                NomeServer, _
                                NomeDataBase, _
                                ConnectionTimeOut, _
                                SIDOrganizzazione_internal, _
                                SIDArea_internal, _
                                SIDSito_internal, _
                                SIDBuilding_internal, _
                                SIDPiano_internal, _
                                SIDRoom_internal, _
                                SIDPostazione_internal, _
                                FunzioniRentador.GUID_NULLO _
                                )

        ' Reset after loading, so any change events raised while CaricaDati fills the control do
        ' not count as user edits. Without this reset, closing an untouched form would prompt.
        SwValoriModificati_internal = False

        ' Modal call: it returns only after the form has closed.
        Me.ShowDialog()

    End Sub
#End Region

#Region " **************************************************************** FormCreaOggettoHardware350 "
    Private Sub FormCreaOggettoHardwareMultiplo350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Yes lets the close go ahead and drops the edits, and No cancels it. When nothing has
        ' changed, the close always goes ahead.
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Chiudendo_la_finestra_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If

    End Sub

    Private Sub FormCreaOggettoHardwareMultiplo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' *** Gestisce l'ordine di tabulazione
        Dim TabIndex As Integer = 0
        ButtonHelp.TabIndex = TabIndex
        TabIndex += 1
        ButtonOK.TabIndex = TabIndex
        TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex

    End Sub

    Private Sub FormCreaOggettoHardwareMultiplo350_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Focus is set in Shown rather than Load because a control can take focus only once the
        ' form is visible.
        ControlloOggettoHardware351.SetFocusIniziale()
    End Sub

    ''' <summary>
    ''' Replaces the caption and button texts with resource strings, so they follow the current UI
    ''' culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Creazione_nuovi_oggetti_hardware

        ButtonOK.Text = My.Resources.Crea_oggetti
        ButtonAnnulla.Text = My.Resources.Annulla


    End Sub
#End Region

#Region " **************************************************************** ButtonOK "
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' Cleared only after a successful save so that Me.Close does not raise the discard-changes
        ' prompt in FormClosing.

        If ControlloOggettoHardware351.SPHardwareCreaOModifica() Then
            SwValoriModificati_internal = False
            Me.Close()
        End If

    End Sub
#End Region

#Region " **************************************************************** ButtonHelp "
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim Help As New LanleRix.StoredProcedures.Help35
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(30)
        ' Opens the help file at the hardware-creation topic, with this form as the parent window.
        ModuliComuni.ShowHelp(Me, Help.HelpFile, HelpNavigator.Topic, Help.TPAssetSchedeHardwareCreazione)

    End Sub

#End Region

#Region " **************************************************************** ButtonAnnulla "
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
    End Sub
#End Region

#Region " **************************************************************** ControlloOggettoHardware350 "
    Private Sub ControlloCreaOggettiHardwareMultipli350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloOggettoHardware351.Load

    End Sub

    ''' <summary>
    ''' Raised by the hosted control when the user edits a value, and arms the close prompt.
    ''' </summary>
    Private Sub ControlloCreaOggettiHardwareMultipli350_ValoriModificati() Handles ControlloOggettoHardware351.ValoriModificati
        SwValoriModificati_internal = True
    End Sub

    ''' <summary>
    ''' Raised after the control saves, and disarms the prompt so a later close does not warn.
    ''' </summary>
    Private Sub ControlloOggettoHardware350_ValoriSalvati() Handles ControlloOggettoHardware351.ValoriSalvati
        SwValoriModificati_internal = False
    End Sub
#End Region

End Class
