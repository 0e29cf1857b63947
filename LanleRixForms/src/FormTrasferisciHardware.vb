''' <summary>
''' <para>''' FormTrasferimentiHardwareMultipliSfogliaStruttura - RESPONSABILITA'</para>
''' <para>''' La responsabilità di questa classe è:</para>
''' <para>''' 1) Contenere il controllo <see cref="SfogliaStruttura" /> senza essere facilmente modificabile.</para>
''' <para>''' 2) Gestire gli eventi della classe <see cref="SfogliaStruttura" />.</para>
''' </summary>
Public Class FormTrasferisciHardware
    'La chiave dove vengono memorizzati i parametri del form
    Private ChiaviRegistro_internal As New Registry.ChiaviRegistro
    ''' <summary>
    ''' These six SIDs hold the path reported by the last workstation selection. They are copied
    ''' into the caller's ByRef arguments after the dialog closes, and until a selection arrives
    ''' they hold the Guid default value.
    ''' </summary>
    Private SIDAreaSelezionata_internal As Guid
    Private SIDSitoSelezionato_internal As Guid
    Private SIDBuildingSelezionato_internal As Guid
    Private SIDPianoSelezionato_internal As Guid
    Private SIDRoomSelezionata_internal As Guid
    Private SIDPostazioneSelezionata_internal As Guid

#Region "Metodi pubblici"

    ''' <summary>
    ''' Visualizza la finestra in modalità dialogo
    ''' </summary>
    Public Sub ShowDialogConDati(
        ByVal NomeServer As String,
        ByVal NomeDataBase As String,
        ByVal ConnectionTimeOut As Short,
        ByVal SIDOrganizzazioneDaSfogliare As Guid,
        ByVal SwOrdinaHardwarePerTipoProduttoreModello As Boolean,
        ByRef AreaSelezionata As Guid,
        ByRef SitoSelezionato As Guid,
        ByRef BuildingSelezionato As Guid,
        ByRef PianoSelezionato As Guid,
        ByRef RoomSelezionata As Guid,
        ByRef PostazioneSelezionata As Guid
        )
        'Impostazione dimensione e posizione della finestra
        Me.Width = ChiaviRegistro_internal.FinestraSfogliaStruttura_Width
        ' The registry keys object is created together with the form, so the size can be restored
        ' without any earlier initialization call.
        Me.Height = ChiaviRegistro_internal.FinestraSfogliaStruttura_Height

        ' The search kind is always TRASFERISCI_HARDWARE, whatever the caller passes in the other
        ' arguments.
        OggettoSfogliaStruttura.ImpostaRicerca(TipoRicerca.TRASFERISCI_HARDWARE, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazioneDaSfogliare)

        'Visualizza la finestra
        ShowDialog()

        ' The copy happens only after ShowDialog returns. If the window closes without a
        ' workstation pick, the caller gets the values from an earlier selection on this instance
        ' or the Guid default, and cancel only resets the workstation.
        AreaSelezionata = SIDAreaSelezionata_internal
        SitoSelezionato = SIDSitoSelezionato_internal
        BuildingSelezionato = SIDBuildingSelezionato_internal
        PianoSelezionato = SIDPianoSelezionato_internal
        RoomSelezionata = SIDRoomSelezionata_internal
        PostazioneSelezionata = SIDPostazioneSelezionata_internal

    End Sub

#End Region

#Region "Metodi privati"

    Private Sub FormTrasferimentiHardwareMultipliSfogliaStruttura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' Enter and Esc map to the browse control's OK and Annulla buttons.
        AcceptButton = OggettoSfogliaStruttura.ButtonOK
        CancelButton = OggettoSfogliaStruttura.ButtonAnnulla

    End Sub

#Region "Globalizzazione"

    Public Sub GlobalizzaControlli()
        Text = My.Resources.Resources.Trova_oggetto

    End Sub

#End Region

    Private Sub FormTrasferimentiHardwareMultipliSfogliaStruttura_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Salva posizione e dimensione della finestra su registro di configurazione
        ChiaviRegistro_internal.FinestraSfogliaStruttura_Width = Me.Width
        ' Every close, including the one from the workstation handler, stores the current size for
        ' the next ShowDialogConDati.
        ChiaviRegistro_internal.FinestraSfogliaStruttura_Height = Me.Height

    End Sub

    Private Sub OggettoSfogliaStruttura_Evento_RicercaAnnullata() Handles OggettoSfogliaStruttura.Evento_RicercaAnnullata
        ' Only the workstation SID is reset on cancel. The other five keep any earlier values, and
        ' the form stays open because Close is not called here.
        SIDPostazioneSelezionata_internal = ModuloFunzioni.GUID_NULLO

    End Sub

    Private Sub OggettoSfogliaStruttura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles OggettoSfogliaStruttura.Load

    End Sub

    ''' <summary>
    ''' A hardware selection is ignored: nothing is stored and the window stays open.
    ''' </summary>
    Private Sub OggettoSfogliaStruttura_Evento_OggettoSelezionato(ByVal Area As System.Guid, _
                                                                      ByVal Sito As System.Guid, _
                                                                      ByVal Building As System.Guid, _
                                                                      ByVal Piano As System.Guid, _
                                                                      ByVal Room As System.Guid, _
                                                                      ByVal Postazione As System.Guid, _
                                                                      ByVal Hardware As System.Guid) Handles OggettoSfogliaStruttura.Evento_OggettoHardwareSelezionato

    End Sub

    Private Sub OggettoSfogliaStruttura_Evento_PostazioneSelezionata(ByVal Area As System.Guid, _
                                                                      ByVal Sito As System.Guid, _
                                                                      ByVal Building As System.Guid, _
                                                                      ByVal Piano As System.Guid, _
                                                                      ByVal Room As System.Guid, _
                                                                      ByVal Postazione As System.Guid) Handles OggettoSfogliaStruttura.Evento_PostazioneSelezionata
        ' Example: picking a workstation stores its Area, Sito, Building, Piano and Room ancestors
        ' along with it. Close then ends ShowDialog, and ShowDialogConDati copies all six values
        ' to the caller.
        SIDAreaSelezionata_internal = Area
        SIDSitoSelezionato_internal = Sito
        SIDBuildingSelezionato_internal = Building
        SIDPianoSelezionato_internal = Piano
        SIDRoomSelezionata_internal = Room
        SIDPostazioneSelezionata_internal = Postazione

        Me.Close()

    End Sub

#End Region

End Class
