' Hosts the remote-control buttons of one hardware item. CaricaDati initializes the base with the
' connection details, keeps the organization and hardware identifiers, and hands the same values
' to the child control. It renders at once only if the inherited flag asks for it. Focus and tab
' order both go first to that child.
Imports LanleRix.StoredProcedures

Public Class ControlloOggettoHardwareEreditatoControlloRemoto350
    Const NUMERO_CONTROLLI_REMOTI As Integer = 15

    Private SIDOrganizzazione_internal As Guid
    Private SIDHardware_internal As Guid

    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDHardware As Guid)
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        SwControlloInCaricamento_inherited = True
        ' Marked as not rendered, so the next render uses the new data.
        SwControlloRenderizzato_inherited = False
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDHardware_internal = SIDHardware
        ControlloBottoniControlloRemoto.CaricaDati(NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDHardware)

        SwControlloInCaricamento_inherited = False
        ' If the flag is not set, rendering is left for a later call.
        If SwControlloDaRenderizzare_inherited Then RenderizzaControllo()
    End Sub

    Public Overrides Sub SetFocusIniziale()
        MyBase.SetFocusIniziale()

        ' The base focus runs first, then the child takes the focus.
        Me.ControlloBottoniControlloRemoto.SetFocusIniziale()
    End Sub

    Private Sub ControlloOggettoHardwareEreditatoControlloRemoto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        Dim lo_NumeroInternazionale As Integer = 0
        ' Index 0 puts the button control first in the tab order.
        ControlloBottoniControlloRemoto.TabIndex = lo_NumeroInternazionale
    End Sub

    Private Sub GlobalizzaControlli()
    End Sub
End Class
