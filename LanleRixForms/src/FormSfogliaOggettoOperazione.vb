' Lets the user pick a hardware object, a workstation or an enterprise service, and accepts the
' pick only if it is authorized for the given organization and problem types. ShowDialogConDati
' stores the caller's settings, sets up the embedded browse control and shows the form modally.
' Each selection event from the control asks ModuliComuni whether the picked id is authorized. An
' authorized pick is saved and the form closes. A refused pick shows an error and leaves the form
' open, and a cancel closes it with False. After the modal loop ends, the saved id is copied to
' the caller's ByRef argument and the flag is returned.
Imports LanleRix.ModuliComuni

Public Class FormSfogliaOggettoOperazione

    ''' <summary>
    ''' Only the three selection handlers set this to True, and only after authorization succeeds,
    ''' so closing the window any other way returns False.
    ''' </summary>
    Private ValoreRitorno_internal As Boolean = False
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16 = 30
    Private TipoRicerca_internal As TipoRicerca = TipoRicerca.CERCA_HARDWARE
    Private SIDOrganizzazione_internal As Guid
    Private SIDTipoProblema1_internal As Guid
    Private SIDTipoProblema2_internal As Guid
    Private SIDTipoProblema3_internal As Guid

    Private FormatoDataOraLunga_internal As String = ""
    Private FormatoDataLunga_internal As String = ""
    Private FormatoDataOraBreve_internal As String = ""
    Private FormatoDataBreve_internal As String = ""

    ''' <summary>
    ''' Starts as GUID_NULLO, so a cancelled or closed dialog hands GUID_NULLO back to the caller
    ''' unless a selection was accepted.
    ''' </summary>
    Private SIDOggettoSelezionato_internal As Guid = GUID_NULLO


    ''' <summary>
    ''' Callers should use this instead of ShowDialog: the fields must be filled before Load reads
    ''' TipoRicerca_internal to pick the title, and before the handlers use the connection data.
    ''' Returns True only when an authorized object was chosen.
    ''' </summary>
    Public Function ShowDialogConDati( _
        ByVal NomeServer As String, _
        ByVal NomeDataBase As String, _
        ByVal ConnectionTimeOut As Int16, _
        ByVal TipoRicerca As TipoRicerca, _
        ByVal SIDOrganizzazione As Guid, _
        ByVal SIDTipoProblema1 As Guid, _
        ByVal SIDTipoProblema2 As Guid, _
        ByVal SIDTipoProblema3 As Guid, _
        ByVal SwOrdinaHardwarePerTipoProduttoreModello As Boolean, _
        ByRef ArrayControlliRemoti As Object, _
        ByVal FormatoDataOraLunga As String, _
        ByVal FormatoDataOraBreve As String, _
        ByVal FormatoDataLunga As String, _
        ByVal FormatoDataBreve As String, _
        ByRef SIDOggettoSelezionato As Guid) As Boolean

        Dim ChiaviRegistro As New LanleRix.Registry.ChiaviRegistro

        ' Width and height come from stored registry values, so the form opens at the size the
        ' registry holds.
        Me.Width = ChiaviRegistro.FinestraSfogliaStruttura_Width
        Me.Height = ChiaviRegistro.FinestraSfogliaStruttura_Height

        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        TipoRicerca_internal = TipoRicerca
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        FormatoDataOraLunga_internal = FormatoDataOraLunga
        FormatoDataLunga_internal = FormatoDataLunga
        FormatoDataOraBreve_internal = FormatoDataOraBreve
        FormatoDataBreve_internal = FormatoDataBreve

        ' The browse control gets its search kind, connection and organization before the form is
        ' shown, so its first display already matches the request.
        OggettoSfogliaStruttura.ImpostaRicerca(TipoRicerca, NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione)
        ' Blocks until a handler calls Me.Close or the user closes the window. Load and every
        ' selection event run inside this call.
        Me.ShowDialog()
        ' Copied only after the modal loop ends, when the handlers have finished updating the
        ' field.
        SIDOggettoSelezionato = SIDOggettoSelezionato_internal

        Return ValoreRitorno_internal

    End Function

    Private Sub OggettoSfogliaStruttura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles OggettoSfogliaStruttura.Load

    End Sub

    ''' <summary>
    ''' Runs during ShowDialog, after ShowDialogConDati has assigned TipoRicerca_internal. Any enum
    ''' value not listed leaves the title unchanged.
    ''' </summary>
    Private Sub FormSfogliaOggettoOperazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Select Case TipoRicerca_internal

            Case TipoRicerca.CERCA_HARDWARE
                Me.Text = My.Resources.Selezionare_un_oggetto_hardware

            Case TipoRicerca.CERCA_POSTAZIONE
                Me.Text = My.Resources.Selezionare_una_postazione

            Case TipoRicerca.CERCA_SERVIZIO_ENTERPRISE
                Me.Text = My.Resources.Selezionare_un_Servizio_Enterprise

        End Select

    End Sub

    ''' <summary>
    ''' Of the location ids passed in, only Hardware is checked and returned. The others are ignored
    ''' here.
    ''' </summary>
    Private Sub OggettoSfogliaStruttura_Evento_OggettoSelezionato( _
        ByVal Area As System.Guid, _
        ByVal Sito As System.Guid, _
        ByVal Building As System.Guid, _
        ByVal Piano As System.Guid, _
        ByVal Room As System.Guid, _
        ByVal Postazione As System.Guid, _
        ByVal Hardware As System.Guid) Handles OggettoSfogliaStruttura.Evento_OggettoHardwareSelezionato

        ' A new ModuliComuni is built for each event, using the timeout saved by
        ' ShowDialogConDati.
        Dim Boh As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        If Boh.OggettoHardwareAutorizzatoPerTipoProblema( _
            NomeServer_internal, _
            NomeDatabase_internal, _
            ConnectionTimeOut_internal, _
            SIDOrganizzazione_internal, _
            SIDTipoProblema1_internal, _
            SIDTipoProblema2_internal, _
            SIDTipoProblema3_internal, _
            Hardware) = True Then

            SIDOggettoSelezionato_internal = Hardware
            ValoreRitorno_internal = True
            Me.Close()

        Else

            ' The form stays open and the result fields are untouched, so the user can pick
            ' another object or cancel.
            MsgBox( _
                My.Resources.L_oggetto_selezionato_non_è_autorizzato_per_il_tipo_di_problema, _
                MsgBoxStyle.Critical, _
                My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Same accept-or-refuse flow as the hardware handler, but the workstation id is checked and
    ''' returned.
    ''' </summary>
    Private Sub OggettoSfogliaStruttura_Evento_PostazioneSelezionata( _
        ByVal Area As System.Guid, _
        ByVal Sito As System.Guid, _
        ByVal Building As System.Guid, _
        ByVal Piano As System.Guid, _
        ByVal Room As System.Guid, _
        ByVal Postazione As System.Guid) Handles OggettoSfogliaStruttura.Evento_PostazioneSelezionata


        Dim Boh As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        If Boh.PostazioneAutorizzataPerTipoProblema( _
            NomeServer_internal, _
            NomeDatabase_internal, _
            ConnectionTimeOut_internal, _
            SIDOrganizzazione_internal, _
            SIDTipoProblema1_internal, _
            SIDTipoProblema2_internal, _
            SIDTipoProblema3_internal, _
            Postazione) = True Then

            SIDOggettoSelezionato_internal = Postazione
            ValoreRitorno_internal = True
            Me.Close()

        Else

            MsgBox( _
                My.Resources.L_oggetto_selezionato_non_è_autorizzato_per_il_tipo_di_problema, _
                MsgBoxStyle.Critical, _
                My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Closes with False. The selected id is only assigned together with an accepted pick, so it
    ''' stays at its current value.
    ''' </summary>
    Private Sub OggettoSfogliaStruttura_Evento_RicercaAnnullata() Handles OggettoSfogliaStruttura.Evento_RicercaAnnullata
        ValoreRitorno_internal = False
        Me.Close()
    End Sub

        ''' <summary>
        ''' Only the service id is checked and returned. GruppoDiServizi is not used by this
        ''' handler.
        ''' </summary>
        Private Sub OggettoSfogliaStruttura_Evento_ServizioEnterpriseSelezionato( _
            ByVal GruppoDiServizi As System.Guid, _
            ByVal ServizioEnterprise As System.Guid) Handles OggettoSfogliaStruttura.Evento_ServizioEnterpriseSelezionato

        Dim Boh As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        If Boh.ServizioEnterpriseAutorizzatoPerTipoProblema(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, ServizioEnterprise) = True Then

            SIDOggettoSelezionato_internal = ServizioEnterprise
            ValoreRitorno_internal = True
            Me.Close()

        Else

            MsgBox( _
                My.Resources.L_oggetto_selezionato_non_è_autorizzato_per_il_tipo_di_problema, _
                MsgBoxStyle.Critical, _
                My.Resources.Attenzione)

        End If

    End Sub

End Class
