' Shows a modal window around the OggettoSfogliaStruttura browse control and returns the Guid of
' the object the user picks there. ShowDialogConDati first calls InizializzaControllo, which on
' its first call creates the registry keys object and the SP object and reads the database
' version. It then restores the window size from the registry, configures the control's search and
' blocks in ShowDialog. The control's selection events store one Guid in ValoreRitorno and close
' the form. Every close writes the size back to the registry.
Imports LanleRix.StoredProcedures

''' <summary>
''' <para>
''' FormSelezionaOggettoInChiamata - RESPONSABILITA'
''' </para>
'''
''' <para>
''' La responsabilità di questa classe è:
''' </para>
'''
''' <para>
''' 1) Contenere il controllo <see cref="SfogliaStruttura" /> senza essere facilmente modificabile.
''' </para>
'''
''' <para>
''' 2) Gestire gli eventi della classe <see cref="SfogliaStruttura" /> e far si che appaiano persistenti
'''    al programma chiamante.
''' </para>
''' </summary>
Public Class FormSelezionaOggettoInChiamata250
    ''' <summary>
    ''' Guards InizializzaControllo so that its setup runs at most once for each form instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As Version
    Private ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix
    Private ChiaviRegistro_internal As Registry.ChiaviRegistro
    Private LogiXSP_internal As SP
    ''' <summary>
    ''' Holds the Guid returned by ShowDialogConDati. It is set to GUID_NULLO before the dialog
    ''' opens and is overwritten by whichever selection handler fires.
    ''' </summary>
    Private ValoreRitorno As Guid

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

#Region "Metodi pubblici"

    ''' <summary>
    ''' Inizializza il controllo
    ''' </summary>
    ''' <param name="NomeServer"></param>
    ''' <param name="NomeDatabase"></param>
    ''' <param name="ConnectionTimeOut"></param>
    ''' <remarks></remarks>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        ' Only the first call does anything. A later call with a different server, database or
        ' timeout keeps the registry keys, the SP object and the names stored by the first call.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            'Apre l'oggetto per salvare i parametri del form
            ChiaviRegistro_internal = New Registry.ChiaviRegistro
            ' The SP object is built here, before the version query below, because that query runs
            ' through it on the server and database names stored just before it.
            LogiXSP_internal = New SP(ConnectionTimeOut)
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

        End If

    End Sub

    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                ByVal NomeDataBase As String, _
                                ByVal ConnectionTimeOut As Short, _
                                ByVal SIDOrganizzazioneDaSfogliare As Guid, _
                                ByVal TipoRicerca As TipoRicerca) As Guid
        Dim FormWidth As Short = 0
        Dim FormHeight As Short = 0

        'Inizializza controllo
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        'Recupera dimensione e posizione della finestra
        FormWidth = ChiaviRegistro_internal.FinestraSfogliaStruttura_Width
        ' These registry reads must come after InizializzaControllo, since that is where
        ' ChiaviRegistro_internal is created. Both values pass through Short before they reach
        ' Width and Height.
        FormHeight = ChiaviRegistro_internal.FinestraSfogliaStruttura_Height

        'Impostazione dimensione e posizione della finestra
        Me.Width = FormWidth
        Me.Height = FormHeight

        ' Hands the search kind, connection data and organization SID to the browse control before
        ' the window appears, so the control is already configured when the form loads inside
        ' ShowDialog.
        OggettoSfogliaStruttura.ImpostaRicerca(TipoRicerca, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazioneDaSfogliare)

        'Visualizza la finestra
        ValoreRitorno = GUID_NULLO
        ' Resetting ValoreRitorno first means a reused form does not return an earlier selection.
        ' ShowDialog blocks until a handler below calls Close or the user closes the window.
        ShowDialog()

        ' Example: the user picks a room, Evento_RoomSelezionata sets ValoreRitorno to the Room
        ' Guid and closes the form, FormClosing saves the size, ShowDialog returns, and that Room
        ' Guid is returned here.
        Return ValoreRitorno 'Restituisce il SID dell'oggetto selezionato

    End Function

#End Region

#Region "Metodi privati"

    Private Sub FormTrasferimentiHardwareMultipliSfogliaStruttura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' Enter and Esc on the form now trigger the browse control's OK and Annulla buttons.
        AcceptButton = OggettoSfogliaStruttura.ButtonOK
        CancelButton = OggettoSfogliaStruttura.ButtonAnnulla

    End Sub

#Region "Globalizzazione"

    ''' <summary>
    ''' Sostituisce i testi nei controlli con le traduzioni
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Text = My.Resources.Resources.Trova_oggetti

    End Sub

#End Region

    Private Sub FormTrasferimentiHardwareMultipliSfogliaStruttura_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Salva la posizione e la dimensione della finestra sul registro di configurazione
        ChiaviRegistro_internal.FinestraSfogliaStruttura_Width = Me.Width
        ' Runs on every close, whether a selection handler or the user causes it. It relies on
        ' ChiaviRegistro_internal having been set by InizializzaControllo. The size saved here is
        ' what the next ShowDialogConDati restores.
        ChiaviRegistro_internal.FinestraSfogliaStruttura_Height = Me.Height

    End Sub

    Private Sub OggettoSfogliaStruttura_Evento_RicercaAnnullata() Handles OggettoSfogliaStruttura.Evento_RicercaAnnullata
        ' Cancel leaves the return value at GUID_NULLO. Unlike the selection handlers, this one
        ' does not call Close.
        ValoreRitorno = GUID_NULLO

    End Sub

    Private Sub OggettoSfogliaStruttura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles OggettoSfogliaStruttura.Load

    End Sub

    Private Sub OggettoSfogliaStruttura_Evento_OggettoSelezionato(ByVal Area As System.Guid, _
                                                                  ByVal Sito As System.Guid, _
                                                                  ByVal Building As System.Guid, _
                                                                  ByVal Piano As System.Guid, _
                                                                  ByVal Room As System.Guid, _
                                                                  ByVal Postazione As System.Guid, _
                                                                  ByVal Hardware As System.Guid) Handles OggettoSfogliaStruttura.Evento_OggettoHardwareSelezionato
        ' Of the full location path, only the hardware Guid is kept. Close then ends ShowDialog so
        ' that ShowDialogConDati returns it.
        ValoreRitorno = Hardware
        Close()

    End Sub

    Private Sub OggettoSfogliaStruttura_Evento_PostazioneSelezionata(ByVal Area As System.Guid, _
                                                                  ByVal Sito As System.Guid, _
                                                                  ByVal Building As System.Guid, _
                                                                  ByVal Piano As System.Guid, _
                                                                  ByVal Room As System.Guid, _
                                                                  ByVal Postazione As System.Guid) Handles OggettoSfogliaStruttura.Evento_PostazioneSelezionata
        ' A workstation selection returns only the Postazione Guid and drops the enclosing Area
        ' through Room Guids.
        ValoreRitorno = Postazione
        Close()

    End Sub

    Private Sub OggettoSfogliaStruttura_Evento_RoomSelezionata(ByVal Area As System.Guid, _
                                                                  ByVal Sito As System.Guid, _
                                                                  ByVal Building As System.Guid, _
                                                                  ByVal Piano As System.Guid, _
                                                                  ByVal Room As System.Guid) Handles OggettoSfogliaStruttura.Evento_RoomSelezionata
        ' A room selection returns the Room Guid alone, without its Area, Sito, Building or Piano.
        ValoreRitorno = Room
        Close()

    End Sub

    Private Sub OggettoSfogliaStruttura_Evento_ServizioEnterpriseSelezionato(ByVal GruppoDiServizi As System.Guid, _
                                                                  ByVal ServizioEnterprise As System.Guid) Handles OggettoSfogliaStruttura.Evento_ServizioEnterpriseSelezionato
        ' A service selection returns the ServizioEnterprise Guid. The GruppoDiServizi Guid is not
        ' kept.
        ValoreRitorno = ServizioEnterprise
        Close()

    End Sub

#End Region

End Class
