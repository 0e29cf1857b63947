''' <summary>
''' A modal dialog that lets the user pick a destination location through the embedded
''' OggettoSfogliaStruttura browser, set up for hardware transfers within one organization.
''' ShowDialogConDati configures the browser, blocks in ShowDialog and, after the window closes,
''' copies the six selected SIDs out through its ByRef arguments. The browser's two events fill the
''' fields and close the form: a selection stores the chosen SIDs, and a cancellation stores
''' ModuloInizio.GUID_NULLO in all six. Window size is kept in ModuloInizio.ChiaviRegistro_public.
''' </summary>
Public Class FormTrasferimentiHardwareMultipliSfogliaStruttura
    Dim NomeServer As String = ""
    Dim NomeDataBase As String = ""
    Dim ConnectionTimeOut As Short = 0
    Dim SIDOrganizzazioneSelezionata As Guid
    Dim SIDAreaSelezionata As Guid
    Dim SIDSitoSelezionato As Guid
    Dim SIDBuildingSelezionato As Guid
    Dim SIDPianoSelezionato As Guid
    Dim SIDRoomSelezionata As Guid
    Dim SIDPostazioneSelezionata As Guid
    ''' <summary>
    ''' The ByRef outputs are written only after ShowDialog returns, so they hold whatever the event
    ''' handlers last stored in the fields.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal Server As String, _
                                 ByVal DataBase As String, _
                                 ByVal ConnTimeOut As Short, _
                                 ByVal SIDOrganizzazioneDaSfogliare As Guid, _
                                 ByRef AreaSelezionata As Guid, _
                                 ByRef SitoSelezionato As Guid, _
                                 ByRef BuildingSelezionato As Guid, _
                                 ByRef PianoSelezionato As Guid, _
                                 ByRef RoomSelezionata As Guid, _
                                 ByRef PostazioneSelezionata As Guid)
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        SIDOrganizzazioneSelezionata = SIDOrganizzazioneDaSfogliare
        Me.Width = ModuloInizio.ChiaviRegistro_public.FinestraSfogliaStruttura_Width
        Me.Height = ModuloInizio.ChiaviRegistro_public.FinestraSfogliaStruttura_Height
        OggettoSfogliaStruttura.ImpostaRicerca(Forms.TipoRicerca.TRASFERISCI_HARDWARE, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazioneDaSfogliare)
        Me.ShowDialog()
        AreaSelezionata = SIDAreaSelezionata
        SitoSelezionato = SIDSitoSelezionato
        BuildingSelezionato = SIDBuildingSelezionato
        PianoSelezionato = SIDPianoSelezionato
        RoomSelezionata = SIDRoomSelezionata
        PostazioneSelezionata = SIDPostazioneSelezionata
    End Sub
    Private Sub FormTrasferimentiHardwareMultipliSfogliaStruttura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        ' Enter and Esc on the form act as the browser's OK and Cancel buttons.
        Me.AcceptButton = OggettoSfogliaStruttura.ButtonOK
        Me.CancelButton = OggettoSfogliaStruttura.ButtonAnnulla
    End Sub
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Cerca_destinazione
    End Sub
    ''' <summary>
    ''' Saves the size so the next ShowDialogConDati call opens the window at the same dimensions.
    ''' </summary>
    Private Sub FormTrasferimentiHardwareMultipliSfogliaStruttura_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ModuloInizio.ChiaviRegistro_public.FinestraSfogliaStruttura_Width = Me.Width
        ModuloInizio.ChiaviRegistro_public.FinestraSfogliaStruttura_Height = Me.Height
    End Sub
    ''' <summary>
    ''' Cancelling sets GUID_NULLO in every output, so a cancel comes back as six null SIDs.
    ''' </summary>
    Private Sub OggettoSfogliaStruttura_Evento_RicercaAnnullata() Handles OggettoSfogliaStruttura.Evento_RicercaAnnullata
        'non sono state fatte selezioni
        SIDAreaSelezionata = ModuloInizio.GUID_NULLO
        SIDSitoSelezionato = ModuloInizio.GUID_NULLO
        SIDBuildingSelezionato = ModuloInizio.GUID_NULLO
        SIDPianoSelezionato = ModuloInizio.GUID_NULLO
        SIDRoomSelezionata = ModuloInizio.GUID_NULLO
        SIDPostazioneSelezionata = ModuloInizio.GUID_NULLO
        Me.Close()
    End Sub
    ''' <summary>
    ''' Stores the six SIDs of the chosen workstation and closes the form, and ShowDialogConDati
    ''' then hands them back to the caller.
    ''' </summary>
    Private Sub OggettoSfogliaStruttura_Evento_PostazioneSelezionata(ByVal SIDArea As System.Guid, ByVal SIDSito As System.Guid, ByVal SIDBuilding As System.Guid, ByVal SIDPiano As System.Guid, ByVal SIDRoom As System.Guid, ByVal SIDPostazione As System.Guid) Handles OggettoSfogliaStruttura.Evento_PostazioneSelezionata
        SIDAreaSelezionata = SIDArea
        SIDSitoSelezionato = SIDSito
        SIDBuildingSelezionato = SIDBuilding
        SIDPianoSelezionato = SIDPiano
        SIDRoomSelezionata = SIDRoom
        SIDPostazioneSelezionata = SIDPostazione
        Me.Close()
    End Sub
End Class
