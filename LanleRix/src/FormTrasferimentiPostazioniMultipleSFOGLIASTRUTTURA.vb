''' <summary>
''' Shows a modal dialog where the user browses the structure of one organization and picks a
''' destination room, then hands the choice back through five ByRef Guids. ShowDialogConDati stores
''' the connection data, restores the saved window size, and configures the embedded browse control
''' before the modal loop starts. The control's two events fill the shared fields: a selection
''' copies area, site, building, floor and room, while a cancellation sets all five to GUID_NULLO;
''' both close the form. Once ShowDialog returns, the fields are copied into the ByRef arguments. If
''' the form closes without either event, the fields keep whatever values they already held. Closing
''' also saves the current size for the next opening.
''' </summary>
Public Class FormTrasferimentiPostazioniMultipleSfogliaStruttura

    Private NomeServer As String = ""
    Private NomeDataBase As String = ""
    Private ConnectionTimeOut As Short = 0

    Private SIDOrganizzazioneSelezionata As Guid
    Private SIDAreaSelezionata As Guid
    Private SIDSitoSelezionato As Guid
    Private SIDBuildingSelezionato As Guid
    Private SIDPianoSelezionato As Guid
    Private SIDRoomSelezionata As Guid

    Sub ShowDialogConDati(Server As String, DataBase As String, ConnTimeOut As Short, SIDOrganizzazioneDaSfogliare As Guid, ByRef AreaSelezionata As Guid, ByRef SitoSelezionato As Guid, ByRef BuildingSelezionato As Guid, ByRef PianoSelezionato As Guid, ByRef RoomSelezionata As Guid)
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        SIDOrganizzazioneSelezionata = SIDOrganizzazioneDaSfogliare

        Me.Width = ChiaviRegistro_public.FinestraSfogliaStruttura_Width
        Me.Height = ChiaviRegistro_public.FinestraSfogliaStruttura_Height

        OggettoSfogliaStruttura.ImpostaRicerca(Forms.TipoRicerca.TRASFERISCI_POSTAZIONE, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazioneDaSfogliare)
        Me.ShowDialog()
        AreaSelezionata = SIDAreaSelezionata
        SitoSelezionato = SIDSitoSelezionato
        BuildingSelezionato = SIDBuildingSelezionato
        PianoSelezionato = SIDPianoSelezionato
        RoomSelezionata = SIDRoomSelezionata
    End Sub

    Private Sub FormTrasferimentiPostazioniMultipleSfogliaStruttura_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()
        Me.AcceptButton = OggettoSfogliaStruttura.ButtonOK
        Me.CancelButton = OggettoSfogliaStruttura.ButtonAnnulla
    End Sub

    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Cerca_destinazione
    End Sub

    Private Sub FormTrasferimentiPostazioniMultipleSfogliaStruttura_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ChiaviRegistro_public.FinestraSfogliaStruttura_Width = Me.Width
        ChiaviRegistro_public.FinestraSfogliaStruttura_Height = Me.Height
    End Sub


    Private Sub OggettoSfogliaStruttura_Evento_RicercaAnnullata() Handles OggettoSfogliaStruttura.Evento_RicercaAnnullata
        SIDAreaSelezionata = GUID_NULLO
        SIDSitoSelezionato = GUID_NULLO
        SIDBuildingSelezionato = GUID_NULLO
        SIDPianoSelezionato = GUID_NULLO
        SIDRoomSelezionata = GUID_NULLO
        Me.Close()
    End Sub

    Private Sub OggettoSfogliaStruttura_Evento_RoomSelezionata(Area As Guid, Sito As Guid, Building As Guid, Piano As Guid, Room As Guid) Handles OggettoSfogliaStruttura.Evento_RoomSelezionata
        SIDAreaSelezionata = Area
        SIDSitoSelezionato = Sito
        SIDBuildingSelezionato = Building
        SIDPianoSelezionato = Piano
        SIDRoomSelezionata = Room
        Me.Close()
    End Sub

    Private Sub OggettoSfogliaStruttura_Load(sender As Object, e As EventArgs) Handles OggettoSfogliaStruttura.Load

    End Sub
End Class
