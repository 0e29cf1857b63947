' A modal dialog that lets the user pick a location in a structure browser and hands the chosen
' Guids back to the caller through ByRef parameters. ShowDialogConDati restores the window size
' from ChiaviRegistro and configures the embedded OggettoSfogliaStruttura control with the server,
' database, timeout, search type and organization. It then blocks in ShowDialog. When the control
' raises a selection event, the handler stores the Guid path in private fields and closes the
' form, and the caller's variables are then filled from those fields. The FormClosing handler
' writes the current size back to ChiaviRegistro.
Imports System.Windows.Forms
Imports LanleRix.Forms

Public Class FormSfogliaStruttura

	''' <summary>
	''' Shared by the show methods, which read the saved window size, and FormClosing, which stores
	''' it, so each opening reuses the size from the last close.
	''' </summary>
	Private ChiaviRegistro_internal As New LanleRix.Registry.ChiaviRegistro
	''' <summary>
	''' These fields hold the last selection. Nothing resets them before a show, so on a reused
	''' instance, closing without a selection returns the earlier values, or Guid.Empty on a fresh
	''' one.
	''' </summary>
	Private SIDAreaSelezionata_internal As Guid
	Private SIDSitoSelezionato_internal As Guid
	Private SIDBuildingSelezionato_internal As Guid
	Private SIDPianoSelezionato_internal As Guid
	Private SIDRoomSelezionata_internal As Guid
	Private SIDPostazioneSelezionata_internal As Guid

	''' <summary>
	''' This overload also returns the workstation Guid. A room-only selection leaves that value at
	''' whatever the field already held.
	''' </summary>
	Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal TipoRicerca As TipoRicerca, ByVal SIDOrganizzazioneDaSfogliare As Guid, ByVal SwOrdinaHardwarePerTipoProduttoreModello As Boolean, ByRef AreaSelezionata As Guid, ByRef SitoSelezionato As Guid, ByRef BuildingSelezionato As Guid, ByRef PianoSelezionato As Guid, ByRef RoomSelezionata As Guid, ByRef PostazioneSelezionata As Guid)


		Me.Width = ChiaviRegistro_internal.FinestraSfogliaStruttura_Width
		Me.Height = ChiaviRegistro_internal.FinestraSfogliaStruttura_Height

		Me.OggettoSfogliaStruttura.ImpostaRicerca(TipoRicerca, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazioneDaSfogliare)

		' Execution stops here until a selection handler or a cancel closes the form, so the
		' copies below read the final field values.
		ShowDialog()

		AreaSelezionata = Me.SIDAreaSelezionata_internal
		SitoSelezionato = Me.SIDSitoSelezionato_internal
		BuildingSelezionato = Me.SIDBuildingSelezionato_internal
		PianoSelezionato = Me.SIDPianoSelezionato_internal
		RoomSelezionata = Me.SIDRoomSelezionata_internal
		PostazioneSelezionata = Me.SIDPostazioneSelezionata_internal


	End Sub

	''' <summary>
	''' This overload returns the path only down to the room, and the workstation field is ignored.
	''' </summary>
	Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, ByVal TipoRicerca As TipoRicerca, ByVal SIDOrganizzazioneDaSfogliare As Guid, ByRef AreaSelezionata As Guid, ByRef SitoSelezionato As Guid, ByRef BuildingSelezionato As Guid, ByRef PianoSelezionato As Guid, ByRef RoomSelezionata As Guid)

		Me.Width = ChiaviRegistro_internal.FinestraSfogliaStruttura_Width
		Me.Height = ChiaviRegistro_internal.FinestraSfogliaStruttura_Height

		Me.OggettoSfogliaStruttura.ImpostaRicerca(TipoRicerca, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazioneDaSfogliare)

		ShowDialog()

		AreaSelezionata = Me.SIDAreaSelezionata_internal
		SitoSelezionato = Me.SIDSitoSelezionato_internal
		BuildingSelezionato = Me.SIDBuildingSelezionato_internal
		PianoSelezionato = Me.SIDPianoSelezionato_internal
		RoomSelezionata = Me.SIDRoomSelezionata_internal

	End Sub

	Private Sub FormTrasferimentiHardwareMultipliSfogliaStruttura_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

		GlobalizzaControlli()

		' The embedded control's buttons become the form's Enter and Escape targets.
		Me.AcceptButton = Me.OggettoSfogliaStruttura.ButtonOK
		Me.CancelButton = Me.OggettoSfogliaStruttura.ButtonAnnulla


	End Sub

	Public Sub GlobalizzaControlli()

		Me.Text = My.Resources.Trova_oggetto

	End Sub

	Private Sub FormTrasferimentiHardwareMultipliSfogliaStruttura_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		Me.ChiaviRegistro_internal.FinestraSfogliaStruttura_Width =  Me.Width 
		Me.ChiaviRegistro_internal.FinestraSfogliaStruttura_Height =  Me.Height

	End Sub

	''' <summary>
	''' Cancelling clears only the workstation field to GUID_NULLO. The area through room fields
	''' keep their previous values.
	''' </summary>
	Private Sub OggettoSfogliaStruttura_Evento_RicercaAnnullata() Handles OggettoSfogliaStruttura.Evento_RicercaAnnullata

		SIDPostazioneSelezionata_internal = ModuloInizio.GUID_NULLO

	End Sub

	Private Sub OggettoSfogliaStruttura_Load(sender As Object, e As System.EventArgs) Handles OggettoSfogliaStruttura.Load

	End Sub

	Private Sub OggettoSfogliaStruttura_Evento_OggettoSelezionato(Area As System.Guid, Sito As System.Guid, Building As System.Guid, Piano As System.Guid, Room As System.Guid, Postazione As System.Guid, Hardware As System.Guid) Handles OggettoSfogliaStruttura.Evento_OggettoHardwareSelezionato

	End Sub

	''' <summary>
	''' Stores the full path down to the workstation, then closes the form, which ends the
	''' ShowDialog call in ShowDialogConDati.
	''' </summary>
	Private Sub OggettoSfogliaStruttura_Evento_PostazioneSelezionata(Area As System.Guid, Sito As System.Guid, Building As System.Guid, Piano As System.Guid, Room As System.Guid, Postazione As System.Guid) Handles OggettoSfogliaStruttura.Evento_PostazioneSelezionata

		SIDAreaSelezionata_internal = Area
		SIDSitoSelezionato_internal = Sito
		SIDBuildingSelezionato_internal = Building
		SIDPianoSelezionato_internal = Piano
		SIDRoomSelezionata_internal = Room
		SIDPostazioneSelezionata_internal = Postazione

		Me.Close()

	End Sub

	''' <summary>
	''' Stores the path down to the room and closes the form. The workstation field is not touched.
	''' </summary>
	Private Sub OggettoSfogliaStruttura_Evento_RoomSelezionata(Area As System.Guid, Sito As System.Guid, Building As System.Guid, Piano As System.Guid, Room As System.Guid) Handles OggettoSfogliaStruttura.Evento_RoomSelezionata

		SIDAreaSelezionata_internal = Area
		SIDSitoSelezionato_internal = Sito
		SIDBuildingSelezionato_internal = Building
		SIDPianoSelezionato_internal = Piano
		SIDRoomSelezionata_internal = Room
		Me.Close()

	End Sub


End Class
