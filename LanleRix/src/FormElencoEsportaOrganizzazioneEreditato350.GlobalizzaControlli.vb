' On load, the form sets its window caption from the localized resources unless
' TitoloFinestra_internal already holds text.
Imports LanleRix.ImageControls
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Partial Public Class FormElencoEsportaOrganizzazioneEreditato350
    Inherits FormMDIChildGenerico


    Private Sub FormElencoEsportaOrganizzazioneEreditato350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    Public Sub GlobalizzaControlli()
        ' In Visual Basic, Nothing compares equal to "", so an unset TitoloFinestra_internal also
        ' gets the resource caption.
        If TitoloFinestra_internal = "" Then Me.Text = My.Resources.Export_organizzazione
    End Sub


End Class
