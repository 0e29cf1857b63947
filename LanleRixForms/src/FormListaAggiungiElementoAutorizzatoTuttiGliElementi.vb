' A modal picker that lets the user choose a hardware object, a workstation or an enterprise
' service from the embedded structure browser. It then records that choice as authorized for the
' first problem type through a stored procedure. ShowDialogConDati must be the entry point: it
' fills the fields that every selection handler reads, configures the browser and blocks until the
' form closes. Its result is True only after an add has succeeded.
Imports LanleRix.StoredProcedures

Public Class FormListaAggiungiElementoAutorizzatoTuttiGliElementi

    ''' <summary>
    ''' Result read by ShowDialogConDati once the dialog closes. It becomes True only after a
    ''' successful add; cancelling sets it back to False.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False

    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 30
    Private TipoRicerca_internal As TipoRicerca = TipoRicerca.CERCA_HARDWARE

    Private SIDOrganizzazione_internal As Guid

    Private SIDTipoProblema1_internal As Guid
    Private SIDTipoProblema2_internal As Guid
    Private SIDTipoProblema3_internal As Guid

    ''' <summary>
    ''' The fields are filled before ShowDialog because the selection handlers run inside the modal
    ''' loop and read them instead of parameters.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal TipoRicerca As TipoRicerca, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid) As Boolean

        ' The window size comes from the registry values named for the structure browse window.
        Dim Reg As New Registry.ChiaviRegistro
        Me.Width = Reg.FinestraSfogliaStruttura_Width
        Me.Height = Reg.FinestraSfogliaStruttura_Height

        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDataBase

        ConnectionTimeOut_internal = ConnectionTimeOut
        TipoRicerca_internal = TipoRicerca

        SIDOrganizzazione_internal = SIDOrganizzazione

        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        ' The browser receives the search type, connection data and organization before the form
        ' is shown.
        OggettoSfogliaStruttura.ImpostaRicerca(TipoRicerca, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione)

        ' This call blocks until a handler calls Close or the user closes the window. Closing the
        ' window directly keeps the current flag.
        Me.ShowDialog()

        Return ValoreRitorno_internal
    End Function
    
    ''' <summary>
    ''' Only the Hardware GUID is sent to the stored procedure; the location GUIDs are ignored.
    ''' </summary>
    Private Sub OggettoSfogliaStruttura_Evento_OggettoSelezionato(ByVal Area As System.Guid, ByVal Sito As System.Guid, ByVal Building As System.Guid, ByVal Piano As System.Guid, ByVal Room As System.Guid, ByVal Postazione As System.Guid, ByVal Hardware As System.Guid) Handles OggettoSfogliaStruttura.Evento_OggettoHardwareSelezionato

        Dim SPObject As New StoredProcedures.SP(ConnectionTimeOut_internal)

        SPObject.SPTipoProblema1AggiungiOggettoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, Hardware)

        ' On failure the message is shown and the dialog stays open, so the user can pick another
        ' element. The flag is left unchanged.
        If SPObject.ErroreProcedura = True Then
            MsgBox(SPObject.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ' The flag is set before Close, because Close ends ShowDialog and the caller returns this
        ' value immediately.
        ValoreRitorno_internal = True
        Me.Close()
    End Sub
    
    ''' <summary>
    ''' Only the Postazione GUID is used; the location GUIDs before it are ignored.
    ''' </summary>
    Private Sub OggettoSfogliaStruttura_Evento_PostazioneSelezionata(ByVal Area As System.Guid, ByVal Sito As System.Guid, ByVal Building As System.Guid, ByVal Piano As System.Guid, ByVal Room As System.Guid, ByVal Postazione As System.Guid) Handles OggettoSfogliaStruttura.Evento_PostazioneSelezionata

        Dim SPObject As New SP(ConnectionTimeOut_internal)
        SPObject.SPTipoProblema1AggiungiPostazioneAutorizzata(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, Postazione)

        If SPObject.ErroreProcedura = True Then
            MsgBox(SPObject.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ValoreRitorno_internal = True
        Me.Close()

    End Sub
    
    ''' <summary>
    ''' Cancelling from the browser forces a False result, even if a flag was set earlier.
    ''' </summary>
    Private Sub OggettoSfogliaStruttura_Evento_RicercaAnnullata() Handles OggettoSfogliaStruttura.Evento_RicercaAnnullata
        ValoreRitorno_internal = False
        Me.Close()
    End Sub
    
    ''' <summary>
    ''' Only the service GUID is saved; GruppoDiServizi is ignored.
    ''' </summary>
    Private Sub OggettoSfogliaStruttura_Evento_ServizioEnterpriseSelezionato(ByVal GruppoDiServizi As System.Guid, ByVal ServizioEnterprise As System.Guid) Handles OggettoSfogliaStruttura.Evento_ServizioEnterpriseSelezionato
        Dim SPObject As New StoredProcedures.SP(ConnectionTimeOut_internal)
        SPObject.SPTipoProblema1AggiungiServizioEnterpriseAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, ServizioEnterprise)

        If SPObject.ErroreProcedura = True Then
            MsgBox(SPObject.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ValoreRitorno_internal = True
        Me.Close()
    End Sub

    Private Sub OggettoSfogliaStruttura_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OggettoSfogliaStruttura.Load

    End Sub

    ''' <summary>
    ''' The window caption is set from the localized resources when the form loads.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        Me.Text = My.Resources.Selezione_elemento
    End Sub

    Private Sub FormListaAggiungiElementoAutorizzatoTuttiGliElementi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub
End Class
