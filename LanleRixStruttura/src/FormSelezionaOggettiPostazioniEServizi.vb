''' <summary>
''' Modal wrapper around the browse control ControlloSfogliaStruttura. ShowDialogConDati sets the
''' caption, stores the connection data and configures the control's search before showing the form.
''' The control then drives the result through its events. A hardware or workstation selection
''' stores that Guid and closes the form. A cancelled search closes the form and leaves the initial
''' GUID_NULLO. ShowDialogConDati returns whichever value is left once the form has closed.
''' </summary>
Public Class FormSelezionaOggettiPostazioniEServizi

    Private ValoreRitorno As Guid = FunzioniRentador.GUID_NULLO
    Private TipoRicercaCorrente_internal As LanleRix.Forms.TipoRicerca
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 30
    Private SIDOrganizzazione_internal As Guid
    Private FormatoDataOraLunga_internal As String = ""
    Private FormatoDataOraBreve_internal As String = ""
    Private FormatoDataLunga_internal As String = ""
    Private FormatoDataBreve_internal As String = ""
    Private ArrayControlliRemoti_internal() As LanleRix.ModuliComuni.OggettoControlloRemoto

    Public Function ShowDialogConDati(ByVal TipoRicerca As LanleRix.Forms.TipoRicerca, ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazioneDaSfogliare As Guid, ByVal SwOrdinaHardwarePerTipoProduttoreModello As Boolean, ByRef OggettoArrayControlliRemoti() As Object, ByVal LongDateTimeFormat As String, ByVal ShortDateTimeFormat As String, ByVal LongDateFormat As String, ByVal ShortDateFormat As String, ByVal Caption As String) As Guid

        Me.Text = Caption

        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazioneDaSfogliare
        FormatoDataOraLunga_internal = LongDateTimeFormat
        FormatoDataOraBreve_internal = ShortDateTimeFormat
        FormatoDataLunga_internal = LongDateFormat
        FormatoDataBreve_internal = ShortDateFormat

        ' Configures the browse control before the modal loop starts, so the control is ready when
        ' the form appears.
        ControlloSfogliaStruttura.ImpostaRicerca(TipoRicerca, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazioneDaSfogliare)

        ShowDialog()

        Return ValoreRitorno

    End Function

    Private Sub FormSelezionaOggettiPostazioniEServizi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call GlobalizzaControlli()

    End Sub

    Sub GlobalizzaControlli()

    End Sub

    ''' <summary>
    ''' Only the hardware Guid is returned; the area, site, building, floor, room and workstation
    ''' Guids from the event are dropped.
    ''' </summary>
    Private Sub ControlloSfogliaStruttura_Evento_OggettoSelezionato(ByVal Area As System.Guid, ByVal Sito As System.Guid, ByVal Building As System.Guid, ByVal Piano As System.Guid, ByVal Room As System.Guid, ByVal Postazione As System.Guid, ByVal Hardware As System.Guid) Handles ControlloSfogliaStruttura.Evento_OggettoHardwareSelezionato
        ValoreRitorno = Hardware
        Close()
    End Sub

    Private Sub ControlloSfogliaStruttura_Evento_PostazioneSelezionata(ByVal Area As System.Guid, ByVal Sito As System.Guid, ByVal Building As System.Guid, ByVal Piano As System.Guid, ByVal Room As System.Guid, ByVal Postazione As System.Guid) Handles ControlloSfogliaStruttura.Evento_PostazioneSelezionata
        ' A workstation selection returns the workstation's Guid.
        ValoreRitorno = Postazione
        Close()
    End Sub

    Private Sub ControlloSfogliaStruttura_Evento_RicercaAnnullata() Handles ControlloSfogliaStruttura.Evento_RicercaAnnullata
        ' Closes without writing ValoreRitorno, which starts as GUID_NULLO.
        Close()
    End Sub

    Private Sub ControlloSfogliaStruttura_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloSfogliaStruttura.Load
    End Sub


End Class
