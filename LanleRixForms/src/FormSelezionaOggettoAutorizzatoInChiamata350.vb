' Shows a modal picker built around the OggettoSfogliaStruttura control and returns the Guid of
' whatever the user picks. ShowDialogConDati sizes the window from values kept in ChiaviRegistro,
' stores its arguments, passes the search settings to the control and blocks in ShowDialog. Each
' of the control's selection events writes ValoreRitorno_internal and closes the form, so the
' value returned is the one set by the last event before closing. FormClosing then writes the
' current size back to ChiaviRegistro for the next opening.
Imports LanleRix.Registry
Partial Public Class FormSelezionaOggettoAutorizzatoInChiamata350
    Private ValoreRitorno_internal As Guid = GUID_NULLO
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16 = 30
    Private TipoRicerca_internal As TipoRicerca = TipoRicerca.CERCA_HARDWARE
    Private SIDOrganizzazione_internal As Guid
    Private SIDTipoProblema1_internal As Guid
    Private SIDTipoProblema2_internal As Guid
    Private SIDTipoProblema3_internal As Guid

    Private ChiaviRegistro_internal As New ChiaviRegistro

    ''' <summary>
    ''' Returns the selected hardware, workstation or enterprise-service Guid, or GUID_NULLO when
    ''' the search is cancelled or the form is closed without any selection event.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal TipoRicerca As LanleRix.Forms.TipoRicerca, ByVal SIDOrganizzazione As Guid, _
                                   ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid) As Guid
        Dim LarghezzaFinestra As Int32 = 0
        Dim AltezzaFinestra As Int32 = 0

        LarghezzaFinestra = ChiaviRegistro_internal.FinestraSfogliaStruttura_Width
        AltezzaFinestra = ChiaviRegistro_internal.FinestraSfogliaStruttura_Height

        Me.Width = LarghezzaFinestra
        Me.Height = AltezzaFinestra

        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        TipoRicerca_internal = TipoRicerca
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        ' Only the search type, server, database, timeout and organisation reach the control; the
        ' three SIDTipoProblema values are not passed here.
        OggettoSfogliaStruttura.ImpostaRicerca(TipoRicerca, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione)

        ' Reset before showing, so a reused instance of the form does not return the previous
        ' selection when the dialog is closed without a new one.
        ValoreRitorno_internal = GUID_NULLO
        ShowDialog()
        Return ValoreRitorno_internal
    End Function

    Private Sub OggettoSfogliaStruttura_Evento_OggettoSelezionato(ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid, _
                                                                  ByVal Hardware As Guid) Handles OggettoSfogliaStruttura.Evento_OggettoHardwareSelezionato
        ' The hardware Guid is kept and the location Guids carried by the same event are ignored;
        ' Close ends ShowDialog, which then returns this value.
        ValoreRitorno_internal = Hardware
        Close()
    End Sub

    Private Sub OggettoSfogliaStruttura_Evento_PostazioneSelezionata(ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid) Handles OggettoSfogliaStruttura.Evento_PostazioneSelezionata
        ValoreRitorno_internal = Postazione
        Close()
    End Sub

    Private Sub OggettoSfogliaStruttura_Evento_RicercaAnnullata() Handles OggettoSfogliaStruttura.Evento_RicercaAnnullata
        ValoreRitorno_internal = GUID_NULLO
        Close()
    End Sub

    Private Sub OggettoSfogliaStruttura_Evento_ServizioEnterpriseSelezionato(ByVal GruppoDiServizi As Guid, ByVal ServizioEnterprise As Guid) Handles OggettoSfogliaStruttura.Evento_ServizioEnterpriseSelezionato
        ValoreRitorno_internal = ServizioEnterprise
        Close()
    End Sub

    Private Sub FormSelezionaOggettoAutorizzatoInChiamata350_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Salva nel registro la dimensione del form
        ChiaviRegistro_internal.FinestraSfogliaStruttura_Width = Me.Width
        ChiaviRegistro_internal.FinestraSfogliaStruttura_Height = Me.Height
    End Sub

    Private Sub FormSelezionaOggettoAutorizzatoInChiamata350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        ' Hooking the control's own buttons lets Enter and Esc press the browse control's OK and
        ' cancel buttons.
        Me.AcceptButton = OggettoSfogliaStruttura.ButtonOK
        Me.CancelButton = OggettoSfogliaStruttura.ButtonAnnulla
    End Sub

    Public Sub GlobalizzaControlli()
        Text = My.Resources.Seleziona_un_oggetto
    End Sub
End Class
