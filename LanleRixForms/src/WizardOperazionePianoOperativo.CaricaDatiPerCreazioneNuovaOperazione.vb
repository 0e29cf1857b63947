' Prepares the wizard to create a new plan operation from a source operation. One entry point
' stores the connection and context values in instance fields, clears the three selected problem
' types and sets a default title and empty notes. It then runs a set of loaders, and which ones
' depends on the source operation type. The loading flag is held True around all of this work.
' After the flag is cleared, the ValoriSalvati event is raised.
Imports LanleRix.Registry

Partial Public Class WizardOperazionePianoOperativo
    Inherits System.Windows.Forms.UserControl

#Region "Control"
#End Region

#Region "Gestione messaggi"

    'Eventi per la gestione dei tasti di navvigazione del wizard

#End Region

#Region "Proprieta WizardOperazionePianoOperativo"

#End Region

    ''' <summary>
    ''' The list is a reference type, so the wizard keeps the caller's own list object. Any later
    ''' change the caller makes to it is visible through
    ''' ListaCodiciOperazioniGoToPotenziali_internal.
    ''' </summary>
    Public Sub CaricaDatiPerCreazioneNuovaOperazione(ByVal TipoOperazioneFrom As TipoOperazionePianoOperativo, _
                                                     ByVal TipoOperazioneGoTo As TipoOperazionePianoOperativo, _
                                                     ByVal NomeServer As String, _
                                                     ByVal NomeDataBase As String, _
                                                     ByVal ConnectionTimeOut As Short, _
                                                     ByVal SIDOrganizzazione As System.Guid, _
                                                     ByVal TipoProblema1From As System.Guid, _
                                                     ByVal TipoProblema2From As System.Guid, _
                                                     ByVal TipoProblema3From As System.Guid, _
                                                     ByVal CodiceNuovaOperazioneGoTo As Integer, _
                                                     ByRef ListaCodiciOperazioniGoToPotenziali As List(Of OggettoOperazione), _
                                                     ByVal TipoOggettoGruppoOggettiPianoOperativo As TipoOggettoOperazionePianoOperativo _
                                                     )
        ' The long date-time format is read from the registry each time this method runs, so a
        ' changed registry value takes effect on the next load.
        Dim clsRegistry As New ChiaviRegistro
        TipoAzioneWizard_internal = TipoAzioneControllo.CREA_LIVELLO_1
        FormatoDataLunga_internal = clsRegistry.FormatoDataOraLunga

        ' The flag stays True from here until after the Select block, so it covers every field
        ' assignment and every loader call below.
        SwControlloInCaricamento_internal = True
        TipoOperazioneFrom_internal = TipoOperazioneFrom
        TipoOperazioneGoTo_internal = TipoOperazioneGoTo
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1OperazioneFrom_internal = TipoProblema1From
        SIDTipoProblema2OperazioneFrom_internal = TipoProblema2From
        SIDTipoProblema3OperazioneFrom_internal = TipoProblema3From
        CodiceNuovaOperazioneGoTo_internal = CodiceNuovaOperazioneGoTo
        ' The new operation code is shown as plain text, so for example 15 becomes "15".
        LabelCodiceNuovaOperazioneGoTo.Text = CStr(CodiceNuovaOperazioneGoTo)
        ListaCodiciOperazioniGoToPotenziali_internal = ListaCodiciOperazioniGoToPotenziali
        TipoOggettoGruppoOggettiPianoOperativo_internal = TipoOggettoGruppoOggettiPianoOperativo

        ' All three selected problem types are reset to GUID_NULLO, so no selection from an
        ' earlier use of the control carries over into the new operation.
        SIDTipoProblema1Selezionato_internal = GUID_NULLO
        SIDTipoProblema2Selezionato_internal = GUID_NULLO
        SIDTipoProblema3Selezionato_internal = GUID_NULLO

        TextBoxTitoloOperazione.Text = My.Resources.Nuova_operazione
        TextBoxNoteOperazione.Text = ""
        ' Only two source types load data. Both of them run the same go-to list, problem-type and
        ' authorisation loaders in the same order.
        Select Case TipoOperazioneFrom
            ' From the start operation, both panel flags are set, all solution types are loaded
            ' and the wizard opens on panel 2.
            Case TipoOperazionePianoOperativo.OPERAZIONE_START
                Panel1_SwVisualizzato_internal = True
                Panel2_SwVisualizzato_internal = True

                '--------- Carica solo la relativa soluzione
                UscitaOperazioneFrom_CaricaTipiSoluzioneTutteLeSoluzioni()

                '------- Carico la lista di tutte le possibili opezrioni GoTo
                CaricaListaOperazioniGoToPotenziali()

                '------- Carica solo la relativa soluzione
                CaricaTipiProblema1NuovaOperazioneGoTo()

                '----------- Carico solo la relativa soluzione  
                CaricaDatiAutorizzatiPerTipoProblema_Flags()
                CaricaDatiAutorizzatiPerTipoProblema_Contratti()
                CaricaDatiAutorizzatiPerTipoProblema_TipiGruppoSupporto1()
                VisualizzaPanel(PanelVisualizzatoOperazionePianoOperativo.PANEL2_SCELTA_OPERAZIONE_ESISTENTE_O_NUOVA)

            ' From a ticket operation, only panel 1 is flagged, only the first solution level is
            ' loaded and the wizard opens on panel 1.
            Case TipoOperazionePianoOperativo.OPERAZIONE_TICKET_IT
                Panel1_SwVisualizzato_internal = True
                '--------- Carica solo la relativa soluzione
                UscitaOperazioneFrom_CaricaTipiSoluzione1()

                '------- Carico la lista di tutte le possibili opezrioni GoTo
                CaricaListaOperazioniGoToPotenziali()

                '------- Carica solo la relativa soluzione
                CaricaTipiProblema1NuovaOperazioneGoTo()

                '----------- Carico solo la relativa soluzione  
                CaricaDatiAutorizzatiPerTipoProblema_Flags()
                CaricaDatiAutorizzatiPerTipoProblema_Contratti()
                CaricaDatiAutorizzatiPerTipoProblema_TipiGruppoSupporto1()
                VisualizzaPanel(PanelVisualizzatoOperazionePianoOperativo.PANEL1_SCELTA_TIPO_SOLUZIONE)

            ' For any other source type, nothing is loaded and no panel is shown. The stored
            ' fields and the event below still take effect.
            Case Else

        End Select

        SwControlloInCaricamento_internal = False

        ' The event is raised only after the loading flag has been cleared.
        RaiseEvent ValoriSalvati()
    End Sub

End Class
