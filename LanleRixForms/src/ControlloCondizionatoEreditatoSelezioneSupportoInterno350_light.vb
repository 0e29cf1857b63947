' Shows a three-level cascade of image combo boxes for picking a ticket's support group: a
' first-level group type, a second-level type filtered by it, and a group filtered by both. Each
' list is filled from SQL Server and each row is marked by whether the current problem types
' authorise it. A CaricaDati method stores the starting ids and settings and empties the lists
' while SwControlloMaiRenderizzato_inherited is True; Renderizza then fills them, and until it
' runs the three Selezionato properties return the stored ids instead of the lists. Every fill
' runs with SwControlloInCaricamento_inherited set, so the SelectedIndexChanged handlers neither
' cascade nor raise EseguiEventoClasseBaseValoriModificati; only user changes reload the lower
' levels and raise it. ModificaTipoProblemaInChiamataCorrente re-checks the stored ids against new
' problem types, swaps an unauthorised one for the first authorised row and clears the lists so
' the next Renderizza rebuilds them.
Imports LanleRix.StoredProcedures

''' <summary>
''' Works on state kept in ControlloCondizionatoBase: the unrendered, loading and modified flags,
''' the organisation, problem-type and ticket fields, the show-unauthorised and allow-empty flags,
''' and the connection settings that every query and lookup here reads.
''' </summary>
Public Class ControlloCondizionatoEreditatoSelezioneSupportoInterno350_light
    Inherits ControlloCondizionatoBase


#Region " Proprietà private "

    ''' <summary>
    ''' Chooses which database function gives each row's authorisation bit when the lists are filled
    ''' (the Assegnazione, Chiusura or Approvazione variant), and with it which of the three
    ''' object-default flags applies. The three NuovoTipoProblema checks do not read it and use the
    ''' assignment function in every case.
    ''' </summary>
    Private TipoSelezioneControllo_internal As TipoAutorizzazioneGruppoSupporto = TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
    ''' <summary>
    ''' Starting ids of the three levels. While SwControlloMaiRenderizzato_inherited is True the
    ''' Selezionato properties return these instead of the lists, and Renderizza passes them as the
    ''' items to select. They are set by the CaricaDati methods, by CaricaDatiChiamata from the
    ''' ticket row, and by ModificaTipoProblemaInChiamataCorrente, whose checks may swap one of them
    ''' for an authorised id.
    ''' </summary>
    Private SIDTipoGruppoSupporto1SelezionatoIniziale_internal As Guid = GUID_NULLO
    Private SIDTipoGruppoSupporto2SelezionatoIniziale_internal As Guid = GUID_NULLO
    Private SIDGruppoSupportoSelezionatoIniziale_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Per-mode flags. When one is True, the linked object's default id for a level counts as
    ''' authorised even if the database function returns false. They are passed only to
    ''' LeggiAutorizzazioniGruppoSupportoTipoProblema350 and read by the loaders and checks. Nothing
    ''' in this class assigns them directly, so after CaricaDati or CaricaDatiConTipoProblema they
    ''' keep their earlier values, which are False on a new control.
    ''' </summary>
    Private SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal As Boolean = False
    Private SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal As Boolean = False
    Private SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal As Boolean = False
    ''' <summary>
    ''' Type and id of the object linked to the ticket. CaricaDatiChiamata reads them, and they are
    ''' passed to LeggiValoriGruppiSupportoPredefinitiPerOggetto350 to look up the default ids
    ''' below.
    ''' </summary>
    Private TipoOggetto_internal As TipoOggettoChiamata
    Private SIDOggetto_internal As Guid
    ''' <summary>
    ''' Default ids of the linked object, one per level. The loader and the check of each level
    ''' compare their own default with the row id, and it counts only when the object-default flag
    ''' of the active mode is True.
    ''' </summary>
    Private SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal As Guid
    Private SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal As Guid
    Private SIDGruppoSupportoPredefinitoSuOggetto_internal As Guid
    ''' <summary>
    ''' Set by the first authorisation warning and cleared by the next problem-type change, so the
    ''' later checks of the same change stay silent.
    ''' </summary>
    Private SwStoppaMessaggiDiErroreSuccessivi_internal As Boolean = False

#End Region


#Region " Costruttori "

    ''' <summary>
    ''' Builds only the child controls. The constructor loads no data; a CaricaDati method followed
    ''' by Renderizza does that.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

    End Sub

#End Region

#Region " Proprietà pubbliche "

    ''' <summary>
    ''' Takes the first-level id from the Tag of the selected item. With no selected item, reading
    ''' SelectedItem.Tag throws, and the Catch substitutes an object whose ids are all GUID_NULLO,
    ''' so the property reports GUID_NULLO instead of failing. While the control counts as
    ''' unrendered, the stored starting id is returned and the list is ignored, because the list is
    ''' empty or does not yet reflect the stored ids.
    ''' </summary>
    Public ReadOnly Property SIDTipoGruppoSupporto1Selezionato() As Guid
        Get

            Dim OggettoTipoGruppoSupportoSelezionato As OggettoGruppoSupporto

            Try
                OggettoTipoGruppoSupportoSelezionato = CType(Me.ImageComboBoxTipiGruppoSupporto1.SelectedItem.Tag, OggettoGruppoSupporto)
            Catch ex As Exception
                OggettoTipoGruppoSupportoSelezionato = New OggettoGruppoSupporto(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try

            ' The list is read even when the stored id is returned. The Try only guards the read,
            ' so an empty list costs nothing here.
            If Me.SwControlloMaiRenderizzato_inherited = True Then

                Return Me.SIDTipoGruppoSupporto1SelezionatoIniziale_internal

            Else

                Return OggettoTipoGruppoSupportoSelezionato.SIDTipoGruppoSupporto1

            End If

        End Get
    End Property

    ''' <summary>
    ''' Same rule as SIDTipoGruppoSupporto1Selezionato, one level down. The Tag of a second-level
    ''' item also carries the first-level id it was loaded under, but only its second-level id is
    ''' returned.
    ''' </summary>
    Public ReadOnly Property SIDTipoGruppoSupporto2Selezionato() As Guid
        Get

            Dim OggettoTipoGruppoServizioSelezionato As OggettoGruppoSupporto

            Try
                OggettoTipoGruppoServizioSelezionato = CType(Me.ImageComboBoxTipiGruppoSupporto2.SelectedItem.Tag, OggettoGruppoSupporto)
            Catch ex As Exception
                OggettoTipoGruppoServizioSelezionato = New OggettoGruppoSupporto(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try

            If Me.SwControlloMaiRenderizzato_inherited = True Then

                Return Me.SIDTipoGruppoSupporto2SelezionatoIniziale_internal

            Else

                Return OggettoTipoGruppoServizioSelezionato.SIDTipoGruppoSupporto2

            End If

        End Get
    End Property

    ''' <summary>
    ''' Same rule for the group itself. CambiaTipoSelezioneGruppoSupporto and the NuovoTipoProblema
    ''' checks read all three properties together, and this one reports GUID_NULLO whenever the
    ''' group list has no selection.
    ''' </summary>
    Public ReadOnly Property SIDGruppoSupportoSelezionato() As Guid
        Get

            Dim OggettoGruppoServizioSelezionato As OggettoGruppoSupporto

            Try
                OggettoGruppoServizioSelezionato = CType(Me.ImageComboBoxGruppiSupporto.SelectedItem.Tag, OggettoGruppoSupporto)
            Catch ex As Exception
                OggettoGruppoServizioSelezionato = New OggettoGruppoSupporto(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try

            If Me.SwControlloMaiRenderizzato_inherited = True Then

                Return Me.SIDGruppoSupportoSelezionatoIniziale_internal

            Else

                Return OggettoGruppoServizioSelezionato.SIDGruppoSupporto

            End If

        End Get
    End Property

#End Region

#Region " Metodi pubblici "

#Region " Procedure "

    ''' <summary>
    ''' Prepares the control without a problem type. InizializzaControllo takes the configuration
    ''' and connection settings, then the organisation and the three starting ids are stored and the
    ''' lists are emptied. Problem types, selection mode and the show-unauthorised flags are left as
    ''' they were. When SIDTipoProblema1_inherited is GUID_NULLO, every row the loaders find is
    ''' listed as authorised. Renderizza must follow to fill the lists.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoConfigurazioneControllo As TipoConfigurazioneControllo, _
                          ByVal SwMostraMessaggiErrore As Boolean, _
                          ByVal SwConsentiComboBoxVuoti As Boolean, _
                          ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Short, _
                          ByVal SIDOrganizzazione As Guid, _
                          ByVal SIDTipoGruppoSupporto1SelezionatoIniziale As Guid, _
                          ByVal SIDTipoGruppoSupporto2SelezionatoIniziale As Guid, _
                          ByVal SIDGruppoSupportoSelezionatoIniziale As Guid)

        Me.InizializzaControllo(TipoConfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Set before the ids are stored, so from now until Renderizza the Selezionato properties
        ' report the stored ids even though the lists are cleared below.
        Me.SwControlloMaiRenderizzato_inherited = True

        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDTipoGruppoSupporto1SelezionatoIniziale_internal = SIDTipoGruppoSupporto1SelezionatoIniziale
        Me.SIDTipoGruppoSupporto2SelezionatoIniziale_internal = SIDTipoGruppoSupporto2SelezionatoIniziale
        Me.SIDGruppoSupportoSelezionatoIniziale_internal = SIDGruppoSupportoSelezionatoIniziale

        Me.SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ' Empties the lists so no item from an earlier load can be taken as the selection. Filling
        ' is left to Renderizza.
        Me.ResettaImageComboBox()

    End Sub

    ''' <summary>
    ''' Like CaricaDati, but also stores the three problem types. These switch the loaders from
    ''' listing every row as authorised to asking the function of the given mode about each row. It
    ''' does not read the object-default authorisations or default ids, so only rows the function
    ''' approves count as authorised unless those fields were filled by an earlier call.
    ''' </summary>
    Public Sub CaricaDatiConTipoProblema(ByVal TipoconfigurazioneControllo As TipoConfigurazioneControllo, _
                                         ByVal SwMostraMessaggiErrore As Boolean, _
                                         ByVal SwMostraElementiNonAutorizzati As Boolean, _
                                         ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, _
                                         ByVal SwConsentiComboBoxVuoti As Boolean, _
                                         ByVal NomeServer As String, _
                                         ByVal NomeDatabase As String, _
                                         ByVal ConnectionTimeOut As Short, _
                                         ByVal SIDOrganizzazione As Guid, _
                                         ByVal SIDTipoProblema1 As Guid, _
                                         ByVal SIDTipoProblema2 As Guid, _
                                         ByVal SIDTipoProblema3 As Guid, _
                                         ByVal SIDTipoGruppoSupporto1SelezionatoIniziale As Guid, _
                                         ByVal SIDTipoGruppoSupporto2SelezionatoIniziale As Guid, _
                                         ByVal SIDGruppoSupportoSelezionatoIniziale As Guid, _
                                         ByVal TipoSelezioneControllo As TipoAutorizzazioneGruppoSupporto)

        Me.InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)

        Me.SwControlloMaiRenderizzato_inherited = True

        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        ' The first problem type decides whether authorisation is evaluated at all: when it is
        ' GUID_NULLO, loaders and checks use a constant true bit, whatever the second and third
        ' types hold.
        Me.SIDTipoProblema1_inherited = SIDTipoProblema1
        Me.SIDTipoProblema2_inherited = SIDTipoProblema2
        Me.SIDTipoProblema3_inherited = SIDTipoProblema3
        Me.SIDTipoGruppoSupporto1SelezionatoIniziale_internal = SIDTipoGruppoSupporto1SelezionatoIniziale
        Me.SIDTipoGruppoSupporto2SelezionatoIniziale_internal = SIDTipoGruppoSupporto2SelezionatoIniziale
        Me.SIDGruppoSupportoSelezionatoIniziale_internal = SIDGruppoSupportoSelezionatoIniziale
        Me.TipoSelezioneControllo_internal = TipoSelezioneControllo

        Me.SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        ' Showing only the needed unauthorised rows has meaning only when unauthorised rows are
        ' shown at all, so the second flag is forced to False otherwise. Example:
        ' SwMostraElementiNonAutorizzati False with SwMostraSoloElementiNonAutorizzatiNecessari
        ' True stores False, and no unauthorised row appears.
        If Me.SwMostraElementiNonAutorizzati_inherited = True Then
            Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If

        Me.SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        Me.ResettaImageComboBox()

    End Sub

    ''' <summary>
    ''' Prepares the control for an existing ticket identified by its type, year and number.
    ''' CaricaDatiChiamata reads from the database the problem types, the three starting ids and the
    ''' linked object, then the object-default authorisations and default ids for those types, so
    ''' the caller passes none of them. Renderizza must follow.
    ''' </summary>
    Public Sub CaricaDatiConChiamata(ByVal TipoconfigurazioneControllo As TipoConfigurazioneControllo, _
                                     ByVal SwMostraMessaggiErrore As Boolean, _
                                     ByVal SwMostraElementiNonAutorizzati As Boolean, _
                                     ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, _
                                     ByVal SwConsentiComboBoxVuoti As Boolean, _
                                     ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Short, _
                                     ByVal SIDOrganizzazione As Guid, _
                                     ByVal SIDTipoChiamata As Guid, _
                                     ByVal AnnoRiferimento As Short, _
                                     ByVal NumeroChiamata As Integer, _
                                     ByVal TipoSelezioneControllo As TipoAutorizzazioneGruppoSupporto)

        Me.InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Set before CaricaDatiChiamata stores the ids read from the ticket, so those are what the
        ' properties report until Renderizza.
        Me.SwControlloMaiRenderizzato_inherited = True

        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDTipoChiamata_inherited = SIDTipoChiamata
        Me.AnnoRiferimento_inherited = AnnoRiferimento
        Me.NumeroChiamata_inherited = NumeroChiamata

        ' Relies on the organisation and ticket key stored just above. It does not read
        ' TipoSelezioneControllo_internal, so storing the mode afterwards changes nothing it uses.
        Me.CaricaDatiChiamata()

        Me.TipoSelezioneControllo_internal = TipoSelezioneControllo

        Me.SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        If Me.SwMostraElementiNonAutorizzati_inherited = True Then
            Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If

        Me.SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ' If CaricaDatiChiamata could not read the ticket, the lists are still cleared, and the
        ' problem types and starting ids held before stay in use.
        Me.ResettaImageComboBox()

    End Sub

    ''' <summary>
    ''' Switches which authorisation function the loaders use. The three current ids are captured
    ''' before anything is reloaded, so the change event is raised only when the switch really
    ''' altered the selection.
    ''' </summary>
    Public Sub CambiaTipoSelezioneGruppoSupporto(ByVal TipoSelezioneControllo As TipoAutorizzazioneGruppoSupporto)

        ' During a load the reload is deferred, so the flag is set and the next Renderizza uses
        ' the stored starting ids. Otherwise the reads below and after the reload use the lists.
        If Me.SwControlloInCaricamento_inherited = True Then
            Me.SwControlloMaiRenderizzato_inherited = True
        End If

        Me.TipoSelezioneControllo_internal = TipoSelezioneControllo

        ' Read after the mode is stored but before the lists are rebuilt, so these are the ids the
        ' user saw, or the stored starting ids while the control is unrendered.
        Dim SIDTipoGruppoSupportoSelezionato As Guid = Me.SIDTipoGruppoSupporto1Selezionato
        Dim SIDTipoGruppoServizioSelezionato As Guid = Me.SIDTipoGruppoSupporto2Selezionato
        Dim SIDGruppoServizioSelezionato As Guid = Me.SIDGruppoSupportoSelezionato

        If Me.SwControlloInCaricamento_inherited = False Then

            Me.SwControlloModificatoMaNonSalvato_inherited = True

            ' The lists are rebuilt under the new mode without the old ids as targets. Each level
            ' therefore falls back to its first item, or to no selection when
            ' SwConsentiComboBoxVuoti_inherited is True, and each lower level loads under whatever
            ' the level above ended on.
            Me.CaricaControlli_Livello1(GUID_NULLO, GUID_NULLO, GUID_NULLO)

            ' Example: with A/B/C selected before and the rebuilt lists starting with A/B/D, the
            ' group id differs and the event is raised; if the rebuild lands on A/B/C again,
            ' listeners are not told. While the control is unrendered, both reads return the
            ' stored starting ids, so no event is raised.
            If SIDTipoGruppoSupportoSelezionato = Me.SIDTipoGruppoSupporto1Selezionato And _
               SIDTipoGruppoServizioSelezionato = Me.SIDTipoGruppoSupporto2Selezionato And _
               SIDGruppoServizioSelezionato = Me.SIDGruppoSupportoSelezionato Then

                '  non eseguo nessuna notifica

            Else

                Me.EseguiEventoClasseBaseValoriModificati()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Applies new problem types to a ticket already loaded. It re-reads the object-default
    ''' authorisations and default ids, then checks the stored ids level by level against assignment
    ''' authorisation. On the first level that fails, the control is marked modified and its lists
    ''' are cleared. When all three pass, the lists stay as they are until the next Renderizza
    ''' reloads them from the same ids under the new authorisation.
    ''' </summary>
    Public Sub ModificaTipoProblemaInChiamataCorrente(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)

        Me.SIDTipoProblema1_inherited = SIDTipoProblema1
        Me.SIDTipoProblema2_inherited = SIDTipoProblema2
        Me.SIDTipoProblema3_inherited = SIDTipoProblema3

        ' Cleared first so that the first failing level of this change can warn and replace its
        ' starting id; the checks set it again after that.
        Me.SwStoppaMessaggiDiErroreSuccessivi_internal = False
        ' This is set before the checks below on purpose. On a rendered control the current
        ' selection first becomes the stored starting ids. With the flag on,
        ' SIDTipoGruppoSupporto1Selezionato and SIDTipoGruppoSupporto2Selezionato return the
        ' stored starting ids. So when the first-level check replaces its starting id, the lower
        ' checks query against that new value and not against what the list still shows.
        If Me.SwControlloMaiRenderizzato_inherited = False Then
            Me.SIDTipoGruppoSupporto1SelezionatoIniziale_internal = Me.SIDTipoGruppoSupporto1Selezionato
            Me.SIDTipoGruppoSupporto2SelezionatoIniziale_internal = Me.SIDTipoGruppoSupporto2Selezionato
            Me.SIDGruppoSupportoSelezionatoIniziale_internal = Me.SIDGruppoSupportoSelezionato
        End If
        Me.SwControlloMaiRenderizzato_inherited = True

        ' Receives the new problem types together with the three per-mode flag fields; the checks
        ' below then read the assignment flag.
        Me.ModuliComuni_inherited.LeggiAutorizzazioniGruppoSupportoTipoProblema350(NomeServer_inherited, _
                                                                                   NomeDatabase_inherited, _
                                                                                   ConnectionTimeOut_inherited, _
                                                                                   SIDOrganizzazione_inherited, _
                                                                                   SIDTipoProblema1_inherited, _
                                                                                   SIDTipoProblema2_inherited, _
                                                                                   SIDTipoProblema3_inherited, _
                                                                                   SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal, _
                                                                                   SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal, _
                                                                                   SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal)

        ' Uses the object type and id loaded by CaricaDatiChiamata. After CaricaDati or
        ' CaricaDatiConTipoProblema these fields still hold their defaults or earlier values.
        Me.ModuliComuni_inherited.LeggiValoriGruppiSupportoPredefinitiPerOggetto350(NomeServer_inherited, _
                                                                                    NomeDatabase_inherited, _
                                                                                    ConnectionTimeOut_inherited, _
                                                                                    SIDOrganizzazione_inherited, _
                                                                                    TipoOggetto_internal, _
                                                                                    SIDOggetto_internal, _
                                                                                    SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal, _
                                                                                    SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal, _
                                                                                    SIDGruppoSupportoPredefinitoSuOggetto_internal)

        ' The nested Ifs stop at the first level that returns False. A failing level has already
        ' swapped its own starting id and may have run the lower checks itself, so here the change
        ' is only marked and the lists cleared. Example: level one passes and level two fails, so
        ' the group check does not run here and the lists are emptied. A check whose query failed
        ' returns True, and the chain goes on to the next level.
        If Me.ControllaSIDTipoGruppoSupporto1AutorizzatoPerNuovoTipoProblema(True) = True Then
            If Me.ControllaSIDTipoGruppoSupporto2AutorizzatoPerNuovoTipoProblema(True) = True Then
                If Me.ControllaSIDGruppoSupportoAutorizzatoPerNuovoTipoProblema(True) = True Then
                Else
                    Me.SwControlloModificatoMaNonSalvato_inherited = True
                    ' Clearing leaves SwControlloMaiRenderizzato_inherited True, so the next
                    ' Renderizza loads from the adjusted starting ids rather than from the lists.
                    Me.ResettaImageComboBox()
                End If
            Else
                Me.SwControlloModificatoMaNonSalvato_inherited = True
                Me.ResettaImageComboBox()
            End If
        Else
            Me.SwControlloModificatoMaNonSalvato_inherited = True
            Me.ResettaImageComboBox()
        End If

    End Sub

#End Region

#End Region

#Region " Eventi "

    ''' <summary>
    ''' Sets the keyboard order of the three lists to follow the cascade: first-level type,
    ''' second-level type, then group.
    ''' </summary>
    Private Sub ControlloCondizionatoEreditatoSupportoInterno350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim NextTabIndex As Integer = 0

        Me.GlobalizzaControlli()

        NextTabIndex = 0

        CType(Me.ImageComboBoxTipiGruppoSupporto1, Control).TabIndex = NextTabIndex
        NextTabIndex += 1

        CType(Me.ImageComboBoxTipiGruppoSupporto2, Control).TabIndex = NextTabIndex
        NextTabIndex += 1

        CType(Me.ImageComboBoxGruppiSupporto, Control).TabIndex = NextTabIndex

    End Sub

    Private Sub ImageComboTipiGruppoSupporto1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiGruppoSupporto1.Load
    End Sub

    ''' <summary>
    ''' A user change at the first level reloads levels two and three under the new first-level id,
    ''' with no target for them, so each takes its first item or none. The change is marked unsaved
    ''' and the base change event is raised. During a programmatic fill
    ''' SwControlloInCaricamento_inherited is True and the handler does nothing, which keeps the
    ''' loaders from re-entering themselves.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiGruppoSupporto1.SelectedIndexChanged

        If Me.SwControlloInCaricamento_inherited = False Then
            Me.SwControlloModificatoMaNonSalvato_inherited = True
            CaricaControlli_Livello2(SIDTipoGruppoSupporto1Selezionato, GUID_NULLO, GUID_NULLO)
            Me.EseguiEventoClasseBaseValoriModificati()

        End If
    End Sub

    Private Sub ImageComboTipiGruppoSupporto2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiGruppoSupporto2.Load
    End Sub

    ''' <summary>
    ''' Same pattern one level down: only the group list is rebuilt, filtered by the first- and
    ''' second-level ids now selected.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiGruppoSupporto2.SelectedIndexChanged

        If Me.SwControlloInCaricamento_inherited = False Then
            Me.SwControlloModificatoMaNonSalvato_inherited = True
            Me.CaricaControlli_Livello3(SIDTipoGruppoSupporto1Selezionato, SIDTipoGruppoSupporto2Selezionato, GUID_NULLO)

            Me.EseguiEventoClasseBaseValoriModificati()
        End If
    End Sub

    Private Sub ImageComboGruppiSupporto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxGruppiSupporto.Load

    End Sub

    ''' <summary>
    ''' The group is the last level, so nothing below it is reloaded. The value and enablement hooks
    ''' run directly here, outside any loading flag, before the event is raised.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxGruppiSupporto.SelectedIndexChanged

        If Me.SwControlloInCaricamento_inherited = False Then
            Me.SwControlloModificatoMaNonSalvato_inherited = True
            Me.ControllaValorizzazioneControllo()
            Me.ControllaVisualizzazioneControllo()

            Me.EseguiEventoClasseBaseValoriModificati()

        End If
    End Sub

#End Region

#Region " Procedure private "

    Private Sub GlobalizzaControlli()


    End Sub


    ''' <summary>
    ''' Empties the three lists under the loading flag, so any SelectedIndexChanged raised by
    ''' clearing is ignored by the handlers. It leaves SwControlloMaiRenderizzato_inherited as it
    ''' is; callers set that themselves.
    ''' </summary>
    Private Sub ResettaImageComboBox()

        Me.SwControlloInCaricamento_inherited = True


        Me.ImageComboBoxTipiGruppoSupporto1.Items.Clear()
        Me.ImageComboBoxTipiGruppoSupporto2.Items.Clear()
        Me.ImageComboBoxGruppiSupporto.Items.Clear()

        Me.SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Rebuilds the whole cascade. A lower level is filled only if the level above ended with a
    ''' selection, and it is filtered by the id the property reports for that level, which is the
    ''' list selection once rendered, not necessarily the passed starting id. A level with no
    ''' selection empties every list below it. The loading flag covers the whole cascade, so no
    ''' handler reloads or raises events mid-fill.
    ''' </summary>
    Private Sub CaricaControlli_Livello1(ByVal SIDTipoGruppoSupporto1Iniziale As Guid, ByVal SIDTipoGruppoSupporto2Iniziale As Guid, ByVal SIDGruppoSupportoIniziale As Guid)

        Me.SwControlloInCaricamento_inherited = True

        Me.CaricaImageComboBoxTipiGruppoSupporto1(SIDTipoGruppoSupporto1Iniziale)

        ' SelectedItem is Nothing when the loader added no items, or when it chose index -1
        ' because the target was missing and empty lists are allowed.
        If Me.ImageComboBoxTipiGruppoSupporto1.SelectedItem IsNot Nothing Then

            ' Example: starting id Q is absent and the list holds [A, B] with empty lists not
            ' allowed, so A is selected and level two loads A's children, still aiming for
            ' SIDTipoGruppoSupporto2Iniziale.
            Me.CaricaImageComboBoxTipiGruppoSupporto2(Me.SIDTipoGruppoSupporto1Selezionato, SIDTipoGruppoSupporto2Iniziale)
            If Me.ImageComboBoxTipiGruppoSupporto2.SelectedItem IsNot Nothing Then
                Me.CaricaImageComboBoxGruppiSupporto(Me.SIDTipoGruppoSupporto1Selezionato, Me.SIDTipoGruppoSupporto2Selezionato, SIDGruppoSupportoIniziale)
            Else
                ' Without a second-level selection the group list is emptied, so it cannot keep
                ' showing groups of an earlier parent.
                Me.ImageComboBoxGruppiSupporto.Items.Clear()
            End If

        Else

            Me.ImageComboBoxTipiGruppoSupporto2.Items.Clear()

            Me.ImageComboBoxGruppiSupporto.Items.Clear()

        End If

        ' Run after all levels are filled, so the enablement reflects the final selections. In
        ' ENABLED mode ControllaVisualizzazioneControllo disables any list left without a
        ' selection.
        Me.ControllaValorizzazioneControllo()
        Me.ControllaVisualizzazioneControllo()

        Me.SwControlloInCaricamento_inherited = False


    End Sub

    ''' <summary>
    ''' Rebuilds from the second level down and leaves the first list untouched; the first-level
    ''' handler uses it.
    ''' </summary>
    Private Sub CaricaControlli_Livello2(ByVal SIDTipoGruppoSupporto1Iniziale As Guid, ByVal SIDTipoGruppoSupporto2Iniziale As Guid, ByVal SIDGruppoSupportoIniziale As Guid)

        Me.SwControlloInCaricamento_inherited = True

        Me.CaricaImageComboBoxTipiGruppoSupporto2(SIDTipoGruppoSupporto1Iniziale, SIDTipoGruppoSupporto2Iniziale)

        ' As in the full cascade, a second-level list left without a selection empties the group
        ' list instead of querying under a missing id.
        If Me.ImageComboBoxTipiGruppoSupporto2.SelectedItem IsNot Nothing Then
        
            Me.CaricaImageComboBoxGruppiSupporto(Me.SIDTipoGruppoSupporto1Selezionato, _
                                                 Me.SIDTipoGruppoSupporto2Selezionato, _
                                                 SIDGruppoSupportoIniziale)

        Else

            Me.ImageComboBoxGruppiSupporto.Items.Clear()

        End If

        Me.ControllaValorizzazioneControllo()
        Me.ControllaVisualizzazioneControllo()

        Me.SwControlloInCaricamento_inherited = False


    End Sub

    ''' <summary>
    ''' Rebuilds only the group list for the given first- and second-level ids; the second-level
    ''' handler uses it.
    ''' </summary>
    Private Sub CaricaControlli_Livello3(ByVal SIDTipoGruppoSupporto1Iniziale As Guid, ByVal SIDTipoGruppoSupporto2Iniziale As Guid, ByVal SIDGruppoSupportoIniziale As Guid)

        Me.SwControlloInCaricamento_inherited = True

        Me.CaricaImageComboBoxGruppiSupporto(SIDTipoGruppoSupporto1Iniziale, _
                                             SIDTipoGruppoSupporto2Iniziale, _
                                             SIDGruppoSupportoIniziale)

        Me.ControllaValorizzazioneControllo()
        Me.ControllaVisualizzazioneControllo()

        Me.SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Fills the first-level list with two queries on one connection: first the GUID_SISTEMA row
    ''' alone, so it comes first whenever it is listed, then every other row of the organisation
    ''' sorted by description. Each row carries its id, description, notes and an authorisation bit.
    ''' Authorised rows get the normal icon. Unauthorised rows are added with the forbidden icon and
    ''' a suffix only under the show-unauthorised rules. The item to select is found by id, with
    ''' fallbacks applied at the end.
    ''' </summary>
    Private Sub CaricaImageComboBoxTipiGruppoSupporto1(ByVal SIDTipoGruppoSupporto1DaSelezionare As Guid)

        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim TNGSSID As Guid
        Dim TNGSSDescrizione As String = ""
        Dim TNGSSNote As String = ""

        Dim ItemImageComboBox As ImageControls.ImageControlItem

        ' IndiceSelezionato stays -1 unless an added item matches the target id; NextItem is the
        ' position the next added item will take.
        Dim IndiceSelezionato As Integer = -1
        Dim NextItem As Integer = 0

        ' Records whether any item, authorised or not, was added. It decides between selecting an
        ' item and warning at the end.
        Dim SwAggiunto As Boolean = False

        ' Copy of the active mode's object-default flag. It is set only when a problem type is
        ' present, so without one it stays False.
        Dim SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto As Boolean = False

        Dim IndiceColonna As Integer

        Cn = New SqlClient.SqlConnection(Me.LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        ' If the connection cannot be opened, the list keeps its previous items and selection, and
        ' the error is shown at the end only when SwMostraMessaggiErrore_inherited is True.
        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            ' Cleared and enabled only after the connection opened, so a failed open leaves the
            ' old items. ControllaVisualizzazioneControllo may disable the list again after the
            ' fill.
            Me.ImageComboBoxTipiGruppoSupporto1.Clear()
            CType(Me.ImageComboBoxTipiGruppoSupporto1, Control).Enabled = True

            Sql = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"

            ' Without a first problem type, the bit column is the constant cast(1 as bit), so
            ' every row counts as authorised.
            If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                ' The mode picks both the function and the matching per-mode flag. The function
                ' receives the organisation, the three problem types, this row's first-level id,
                ' and GUID_NULLO for the second level and group. Example: in CHIUSURA mode the
                ' column is the Chiusura function applied to (organisation, type 1, type 2, type
                ' 3, SIDTipoGruppoSupporto1, GUID_NULLO, GUID_NULLO).
                Select Case Me.TipoSelezioneControllo_internal
                    Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                        Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal
                    Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                        Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal
                    Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                        Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal
                End Select

                Sql = Sql & "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                Sql = Sql & "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                Sql = Sql & "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                Sql = Sql & "         SIDTipoGruppoSupporto1,"
                Sql = Sql & "         '" & GUID_NULLO.ToString & "',"
                Sql = Sql & "         '" & GUID_NULLO.ToString & "')"

            Else
                Sql = Sql & "   cast(1 as bit)"
            End If

            Sql = Sql & " from TipiGruppoSupporto1"

            Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"

            ' This query yields only the GUID_SISTEMA row, and only its first row is read below;
            ' the second query excludes that id.
            Sql = Sql & "   and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"


            SwErrore = False

            Cmd = New SqlClient.SqlCommand(Sql, Cn)

            Try
                Dr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then

                With Dr

                    ' Columns are read by position: id, description, notes, then the authorisation
                    ' bit, so the select list must keep this order. Description and notes are
                    ' trimmed.
                    If .HasRows = True Then

                        .Read()

                        IndiceColonna = 0

                        TNGSSID = .GetGuid(IndiceColonna)
                        IndiceColonna += 1
                        TNGSSDescrizione = .GetString(IndiceColonna).Trim
                        IndiceColonna += 1
                        TNGSSNote = .GetString(IndiceColonna).Trim
                        IndiceColonna += 1

                        '  se il sistema di supporto corrente è stato precedentemente selezionato per il tipo problema selezionato allora lo visualizzo!
                        If .GetBoolean(IndiceColonna) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = True And Me.SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal = TNGSSID) Then

                            SwAggiunto = True

                            ' The constructor takes three ids, three descriptions and three notes,
                            ' one slot per level. A first-level item fills only the first slot of
                            ' each, with GUID_NULLO ids and empty texts elsewhere. The Selezionato
                            ' properties read the ids back from this Tag.
                            Dim OggettoGruppoSupporto As OggettoGruppoSupporto = New OggettoGruppoSupporto(TNGSSID, _
                                                                                                            GUID_NULLO, _
                                                                                                            GUID_NULLO, _
                                                                                                            TNGSSDescrizione, _
                                                                                                            "", _
                                                                                                            "", _
                                                                                                            TNGSSNote, _
                                                                                                            "", _
                                                                                                            "")

                            ItemImageComboBox = New ImageControls.ImageControlItem()
                            ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.ImageListDinamica.Images.IndexOfKey(Me.Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1))
                            ItemImageComboBox.Text = TNGSSDescrizione
                            ItemImageComboBox.Tag = OggettoGruppoSupporto

                            Me.ImageComboBoxTipiGruppoSupporto1.AddItem(ItemImageComboBox)

                            ' NextItem counts only the items actually added, so IndiceSelezionato
                            ' is a position in the list, not in the result set. Example: rows X
                            ' (hidden), Y, Z with target Z give Y position 0 and Z position 1, so
                            ' IndiceSelezionato is 1.
                            If TNGSSID = SIDTipoGruppoSupporto1DaSelezionare Then
                                IndiceSelezionato = NextItem
                            End If

                            NextItem += 1

                        Else

                            ' Unauthorised rows appear only when
                            ' SwMostraElementiNonAutorizzati_inherited is True and either all such
                            ' rows are wanted or this row is the target. Example: with
                            ' only-necessary True and target T, an unauthorised T is listed with
                            ' the forbidden icon so the current value stays visible, while other
                            ' unauthorised rows are skipped.
                            If Me.SwMostraElementiNonAutorizzati_inherited = True AndAlso _
                               (Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or (Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And TNGSSID = SIDTipoGruppoSupporto1DaSelezionare)) Then

                                ' Setting SwAggiunto here means that a list holding only
                                ' unauthorised rows also suppresses the warning about unusable
                                ' types at the end.
                                SwAggiunto = True

                                Dim OggettoGruppoSupporto As OggettoGruppoSupporto = New OggettoGruppoSupporto(TNGSSID, _
                                                                                                                GUID_NULLO, _
                                                                                                                GUID_NULLO, _
                                                                                                                TNGSSDescrizione, _
                                                                                                                "", _
                                                                                                                "", _
                                                                                                                TNGSSNote, _
                                                                                                                "", _
                                                                                                                "")

                                ItemImageComboBox = New ImageControls.ImageControlItem()
                                ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.ImageListDinamica.Images.IndexOfKey(Me.Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO))
                                ' The item stays selectable; only the icon and the lower-cased
                                ' NON_AUTORIZZATO suffix set it apart from authorised ones.
                                ItemImageComboBox.Text = TNGSSDescrizione & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                ItemImageComboBox.Tag = OggettoGruppoSupporto

                                Me.ImageComboBoxTipiGruppoSupporto1.AddItem(ItemImageComboBox)

                                If TNGSSID = SIDTipoGruppoSupporto1DaSelezionare Then
                                    IndiceSelezionato = NextItem
                                End If

                                NextItem += 1

                            End If

                        End If

                    End If

                    ' The reader is closed before the next command is run on the same connection,
                    ' which SqlClient requires when a connection carries one open reader at a
                    ' time.
                    .Close()

                End With

                '  leggo i valori di tutti i sistemi di supporto (di primo livello)

                Sql = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"

                ' The select list is rebuilt exactly as for the first query; only the where clause
                ' and the ordering differ.
                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                    Select Case Me.TipoSelezioneControllo_internal
                        Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                            Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal
                        Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                            Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal
                        Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                            Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal
                    End Select

                    Sql = Sql & "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                    Sql = Sql & "         SIDTipoGruppoSupporto1,"
                    Sql = Sql & "         '" & GUID_NULLO.ToString & "',"
                    Sql = Sql & "         '" & GUID_NULLO.ToString & "')"

                Else
                    Sql = Sql & "   cast(1 as bit)"
                End If

                Sql = Sql & " from TipiGruppoSupporto1"

                Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"

                ' Excludes the row already handled above and sorts the rest by description, so
                ' after the GUID_SISTEMA row the list is alphabetical.
                Sql = Sql & "   and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"

                Sql = Sql & " order by DescrizioneTipoGruppoSupporto1"

                ' Reset so that an error from this second query is reported on its own terms.
                SwErrore = False

                Cmd = New SqlClient.SqlCommand(Sql, Cn)

                Try
                    Dr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With Dr

                        If .HasRows = True Then

                            ' Same per-row rules as the first query. NextItem and
                            ' IndiceSelezionato carry on from it, so positions count across both
                            ' queries.
                            While .Read = True

                                IndiceColonna = 0

                                TNGSSID = .GetGuid(IndiceColonna)
                                IndiceColonna += 1
                                TNGSSDescrizione = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1
                                TNGSSNote = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1

                                '  se il sistema di supporto corrente è stato precedentemente selezionato per il tipo problema selezionato allora lo visualizzo!
                                If .GetBoolean(IndiceColonna) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = True And Me.SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal = TNGSSID) Then

                                    SwAggiunto = True

                                    Dim OggettoGruppoSupporto As OggettoGruppoSupporto = New OggettoGruppoSupporto(TNGSSID, _
                                                                                                                    GUID_NULLO, _
                                                                                                                    GUID_NULLO, _
                                                                                                                    TNGSSDescrizione, _
                                                                                                                    "", _
                                                                                                                    "", _
                                                                                                                    TNGSSNote, _
                                                                                                                    "", _
                                                                                                                    "")

                                    ItemImageComboBox = New ImageControls.ImageControlItem()
                                    ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.ImageListDinamica.Images.IndexOfKey(Me.Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1))
                                    ItemImageComboBox.Text = TNGSSDescrizione
                                    ItemImageComboBox.Tag = OggettoGruppoSupporto

                                    Me.ImageComboBoxTipiGruppoSupporto1.AddItem(ItemImageComboBox)

                                    If TNGSSID = SIDTipoGruppoSupporto1DaSelezionare Then
                                        IndiceSelezionato = NextItem
                                    End If

                                    NextItem += 1

                                Else

                                    If Me.SwMostraElementiNonAutorizzati_inherited = True AndAlso _
                                       (Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or (Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And TNGSSID = SIDTipoGruppoSupporto1DaSelezionare)) Then

                                        SwAggiunto = True

                                        Dim OggettoGruppoSupporto As OggettoGruppoSupporto = New OggettoGruppoSupporto(TNGSSID, _
                                                                                                                        GUID_NULLO, _
                                                                                                                        GUID_NULLO, _
                                                                                                                        TNGSSDescrizione, _
                                                                                                                        "", _
                                                                                                                        "", _
                                                                                                                        TNGSSNote, _
                                                                                                                        "", _
                                                                                                                        "")

                                        ItemImageComboBox = New ImageControls.ImageControlItem()
                                        ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.ImageListDinamica.Images.IndexOfKey(Me.Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO))
                                        ItemImageComboBox.Text = TNGSSDescrizione & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                        ItemImageComboBox.Tag = OggettoGruppoSupporto

                                        Me.ImageComboBoxTipiGruppoSupporto1.AddItem(ItemImageComboBox)

                                        If TNGSSID = SIDTipoGruppoSupporto1DaSelezionare Then
                                            IndiceSelezionato = NextItem
                                        End If

                                        NextItem += 1

                                    End If

                                End If

                            End While

                        End If

                        .Close()

                    End With

                Else

                    ' When the second query fails, an ACCESSO_NEGATO item with no Tag is added
                    ' after any row from the first query, and index 0 is selected, which is the
                    ' GUID_SISTEMA row if one was added. SwErrore stays True, so the error message
                    ' follows at the end.
                    ItemImageComboBox = New ImageControls.ImageControlItem()
                    ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.ImageListDinamica.Images.IndexOfKey(Me.Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO))
                    ItemImageComboBox.Text = My.Resources.ACCESSO_NEGATO

                    Me.ImageComboBoxTipiGruppoSupporto1.AddItem(ItemImageComboBox)

                    Me.ImageComboBoxTipiGruppoSupporto1.SelectedIndex = 0

                End If

            Else

                ' When the first query fails, only the ACCESSO_NEGATO item is added and selected,
                ' and the second query is not run.
                ItemImageComboBox = New ImageControls.ImageControlItem()
                ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.ImageListDinamica.Images.IndexOfKey(Me.Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO))
                ItemImageComboBox.Text = My.Resources.ACCESSO_NEGATO

                Me.ImageComboBoxTipiGruppoSupporto1.AddItem(ItemImageComboBox)

                Me.ImageComboBoxTipiGruppoSupporto1.SelectedIndex = 0

            End If

            ' Closed on every path past a successful open; the readers were already closed just
            ' after use.
            Cn.Close()

        End If

        ' Decides the final selection. An error shows its message, when enabled, and keeps
        ' whatever was selected above. Otherwise, if anything was added, the item matching the
        ' target is selected; failing that, -1 when empty lists are allowed, else the first item.
        ' Example: items [Y, Z], target W absent, SwConsentiComboBoxVuoti_inherited False, so
        ' index 0 (Y) is selected.
        If SwErrore = True Then

            If Me.SwMostraMessaggiErrore_inherited = True Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        Else

            If SwAggiunto = True Then

                If IndiceSelezionato > -1 Then
                    Me.ImageComboBoxTipiGruppoSupporto1.SelectedIndex = IndiceSelezionato
                Else
                    If Me.SwConsentiComboBoxVuoti_inherited = True Then
                        Me.ImageComboBoxTipiGruppoSupporto1.SelectedIndex = -1
                    Else
                        Me.ImageComboBoxTipiGruppoSupporto1.SelectedIndex = 0
                    End If
                End If

            Else

                ' With nothing added, a warning is shown only when a problem type is set: without
                ' one every row counts as authorised, so an empty list just means no rows exist.
                ' SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited is shared by all
                ' three levels, so at most one such warning appears while it stays set.
                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                    If Me.SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then

                        Me.SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True

                        If Me.SwMostraMessaggiErrore_inherited = True Then
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_primo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                    End If

                End If

            End If

        End If


    End Sub

    ''' <summary>
    ''' Fills the second-level list for one first-level id, with the same two-query scheme,
    ''' authorisation and show-unauthorised rules, and selection fallback as the first-level loader.
    ''' The first-level id filters the rows, reaches the authorisation function through each row's
    ''' own column, and is stored in every Tag beside the second-level id.
    ''' </summary>
    Private Sub CaricaImageComboBoxTipiGruppoSupporto2(ByVal SIDTipoGruppoSupporto1DaSelezionare As Guid, ByVal SIDTipoGruppoSupporto2DaSelezionare As Guid)

        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim TNGSRSID As Guid
        Dim TNGSRSDescrizione As String = ""
        Dim TNGSRSNote As String = ""
        Dim SwAggiunto As Boolean = False

        Dim ItemImageComboBox As ImageControls.ImageControlItem

        Dim IndiceSelezionato As Integer = -1
        Dim NextItem As Integer = 0

        Dim SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto As Boolean = False

        Dim IndiceColonna As Integer

        Cn = New SqlClient.SqlConnection(Me.LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            Me.ImageComboBoxTipiGruppoSupporto2.Clear()
            CType(Me.ImageComboBoxTipiGruppoSupporto2, Control).Enabled = True

            Sql = "Select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"

            If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                Select Case Me.TipoSelezioneControllo_internal
                    Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                        Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal
                    Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                        Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal
                    Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                        Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal
                End Select

                Sql = Sql & "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                Sql = Sql & "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                Sql = Sql & "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                ' Both level columns of the row go to the function, and GUID_NULLO only for the
                ' group, so authorisation is decided for the pair of types.
                Sql = Sql & "         SIDTipoGruppoSupporto1,"
                Sql = Sql & "         SIDTipoGruppoSupporto2,"
                Sql = Sql & "         '" & GUID_NULLO.ToString & "')"
            Else
                Sql = Sql & "   cast(1 as bit)"
            End If

            Sql = Sql & " from TipiGruppoSupporto2"

            Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"

            ' Rows are limited to the children of the given first-level type; within them, the
            ' GUID_SISTEMA child again comes first when present.
            Sql = Sql & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1DaSelezionare.ToString & "'"

            Sql = Sql & "   and SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"

            SwErrore = False

            Cmd = New SqlClient.SqlCommand(Sql, Cn)

            Try
                Dr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then

                With Dr

                    If .HasRows = True Then

                        .Read()

                        IndiceColonna = 0

                        TNGSRSID = .GetGuid(IndiceColonna)
                        IndiceColonna += 1
                        TNGSRSDescrizione = .GetString(IndiceColonna).Trim
                        IndiceColonna += 1
                        TNGSRSNote = .GetString(IndiceColonna).Trim
                        IndiceColonna += 1

                        '  se il sistema di supporto corrente è stato precedentemente selezionato per il tipo problema selezionato allora lo visualizzo!
                        If .GetBoolean(IndiceColonna) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = True And Me.SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal = TNGSRSID) Then

                            SwAggiunto = True

                            ' The Tag stores the filtering first-level id with this row's
                            ' second-level id, so a second-level item also names its parent;
                            ' description and notes go into the second-level slots.
                            Dim OggettoGruppoSupporto As OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                                            TNGSRSID, _
                                                                                                            GUID_NULLO, _
                                                                                                            "", _
                                                                                                            TNGSRSDescrizione, _
                                                                                                            "", _
                                                                                                            "", _
                                                                                                            TNGSRSNote, _
                                                                                                            "")

                            ItemImageComboBox = New ImageControls.ImageControlItem()
                            ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            ItemImageComboBox.Text = TNGSRSDescrizione
                            ItemImageComboBox.Tag = OggettoGruppoSupporto

                            Me.ImageComboBoxTipiGruppoSupporto2.AddItem(ItemImageComboBox)

                            If TNGSRSID = SIDTipoGruppoSupporto2DaSelezionare Then
                                IndiceSelezionato = NextItem
                            End If

                            NextItem += 1

                        Else

                            ' Example: editing a ticket whose second-level type T is now
                            ' unauthorised, with only-necessary True and T as target, shows T with
                            ' the forbidden icon and selects it, and the cascade then loads T's
                            ' groups.
                            If Me.SwMostraElementiNonAutorizzati_inherited = True AndAlso _
                               (Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or (Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And TNGSRSID = SIDTipoGruppoSupporto2DaSelezionare)) Then

                                SwAggiunto = True

                                Dim OggettoGruppoSupporto As OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                                                TNGSRSID, _
                                                                                                                GUID_NULLO, _
                                                                                                                "", _
                                                                                                                TNGSRSDescrizione, _
                                                                                                                "", _
                                                                                                                "", _
                                                                                                                TNGSRSNote, _
                                                                                                                "")

                                ItemImageComboBox = New ImageControls.ImageControlItem()
                                ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                ItemImageComboBox.Text = TNGSRSDescrizione & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                ItemImageComboBox.Tag = OggettoGruppoSupporto

                                Me.ImageComboBoxTipiGruppoSupporto2.AddItem(ItemImageComboBox)

                                If TNGSRSID = SIDTipoGruppoSupporto2DaSelezionare Then
                                    IndiceSelezionato = NextItem
                                End If

                                NextItem += 1

                            End If

                        End If

                    End If

                    .Close() 'chiudo il DataReader

                End With

                Sql = "Select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"

                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                    Select Case Me.TipoSelezioneControllo_internal
                        Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                            Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal
                        Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                            Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal
                        Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                            Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal
                    End Select

                    Sql = Sql & "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                    Sql = Sql & "         SIDTipoGruppoSupporto1,"
                    Sql = Sql & "         SIDTipoGruppoSupporto2,"
                    Sql = Sql & "         '" & GUID_NULLO.ToString & "')"

                Else
                    Sql = Sql & "   cast(1 as bit)"
                End If

                Sql = Sql & " from TipiGruppoSupporto2"

                Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"

                Sql = Sql & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1DaSelezionare.ToString & "'"

                Sql = Sql & "   and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"

                ' Same exclusion and description order as at the first level, inside the chosen
                ' first-level type.
                Sql = Sql & "  order by DescrizioneTipoGruppoSupporto2"


                SwErrore = False

                Cmd = New SqlClient.SqlCommand(Sql, Cn)

                Try
                    Dr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With Dr

                        If .HasRows = True Then

                            ' Positions continue from the GUID_SISTEMA child, as in the
                            ' first-level loader.
                            While .Read = True

                                IndiceColonna = 0

                                TNGSRSID = .GetGuid(IndiceColonna)
                                IndiceColonna += 1
                                TNGSRSDescrizione = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1
                                TNGSRSNote = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1

                                '  se il sistema di supporto corrente è stato precedentemente selezionato per il tipo problema selezionato allora lo visualizzo!
                                If .GetBoolean(IndiceColonna) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = True And Me.SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal = TNGSRSID) Then

                                    SwAggiunto = True

                                    Dim OggettoGruppoSupporto As OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                                                    TNGSRSID, _
                                                                                                                    GUID_NULLO, _
                                                                                                                    "", _
                                                                                                                    TNGSRSDescrizione, _
                                                                                                                    "", _
                                                                                                                    "", _
                                                                                                                    TNGSRSNote, _
                                                                                                                    "")

                                    ItemImageComboBox = New ImageControls.ImageControlItem()
                                    ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    ItemImageComboBox.Text = TNGSRSDescrizione
                                    ItemImageComboBox.Tag = OggettoGruppoSupporto

                                    Me.ImageComboBoxTipiGruppoSupporto2.AddItem(ItemImageComboBox)

                                    If TNGSRSID = SIDTipoGruppoSupporto2DaSelezionare Then
                                        IndiceSelezionato = NextItem
                                    End If

                                    NextItem += 1

                                Else

                                    If Me.SwMostraElementiNonAutorizzati_inherited = True AndAlso _
                                       (Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or (Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And TNGSRSID = SIDTipoGruppoSupporto2DaSelezionare)) Then

                                        SwAggiunto = True

                                        Dim OggettoGruppoSupporto As OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                                                        TNGSRSID, _
                                                                                                                        GUID_NULLO, _
                                                                                                                        "", _
                                                                                                                        TNGSRSDescrizione, _
                                                                                                                        "", _
                                                                                                                        "", _
                                                                                                                        TNGSRSNote, _
                                                                                                                        "")

                                        ItemImageComboBox = New ImageControls.ImageControlItem()
                                        ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                        ItemImageComboBox.Text = TNGSRSDescrizione & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                        ItemImageComboBox.Tag = OggettoGruppoSupporto

                                        Me.ImageComboBoxTipiGruppoSupporto2.AddItem(ItemImageComboBox)

                                        If TNGSRSID = SIDTipoGruppoSupporto2DaSelezionare Then
                                            IndiceSelezionato = NextItem
                                        End If

                                        NextItem += 1

                                    End If

                                End If

                            End While

                        End If

                        .Close()

                    End With

                Else

                    ItemImageComboBox = New ImageControls.ImageControlItem()
                    ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.ImageListDinamica.Images.IndexOfKey(Me.Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO))
                    ItemImageComboBox.Text = My.Resources.ACCESSO_NEGATO

                    Me.ImageComboBoxTipiGruppoSupporto2.AddItem(ItemImageComboBox)

                    Me.ImageComboBoxTipiGruppoSupporto2.SelectedIndex = 0

                End If

            Else

                ItemImageComboBox = New ImageControls.ImageControlItem()
                ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.ImageListDinamica.Images.IndexOfKey(Me.Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO))
                ItemImageComboBox.Text = My.Resources.ACCESSO_NEGATO

                Me.ImageComboBoxTipiGruppoSupporto2.AddItem(ItemImageComboBox)

                Me.ImageComboBoxTipiGruppoSupporto2.SelectedIndex = 0

            End If

            Cn.Close() 'chiudo la connessione al server

        End If


        If SwErrore = True Then

            If Me.SwMostraMessaggiErrore_inherited = True Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        Else

            ' Same selection fallback as the first level. Choosing -1 here makes
            ' CaricaControlli_Livello1 and _Livello2 empty the group list instead of loading it.
            If SwAggiunto = True Then

                If IndiceSelezionato > -1 Then
                    Me.ImageComboBoxTipiGruppoSupporto2.SelectedIndex = IndiceSelezionato
                Else
                    If Me.SwConsentiComboBoxVuoti_inherited = True Then
                        Me.ImageComboBoxTipiGruppoSupporto2.SelectedIndex = -1
                    Else
                        Me.ImageComboBoxTipiGruppoSupporto2.SelectedIndex = 0
                    End If
                End If

            Else

                ' This warning shares the base flag with the other levels, so if the first level
                ' already warned, none appears here.
                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                    If Me.SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then

                        Me.SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True

                        If Me.SwMostraMessaggiErrore_inherited = True Then
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_secondo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills the group list for one pair of first- and second-level ids with the same scheme.
    ''' Unlike the upper levels, the function receives all three row ids, with no GUID_NULLO, so
    ''' authorisation is decided per group. Every Tag carries the two parent ids and the group id,
    ''' which is what SIDGruppoSupportoSelezionato reports.
    ''' </summary>
    Private Sub CaricaImageComboBoxGruppiSupporto(ByVal SIDTipoGruppoSupporto1DaSelezionare As Guid, ByVal SIDTipoGruppoSupporto2DaSelezionare As Guid, ByVal SIDGruppoSupportoDaSelezionare As Guid)

        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim GSSID As Guid
        Dim GSSDescrizione As String = ""
        Dim GSSNote As String = ""

        Dim ItemImageComboBox As ImageControls.ImageControlItem

        Dim IndiceSelezionato As Integer = -1
        Dim NextItem As Integer = 0

        Dim SwAggiunto As Boolean = False

        Dim SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto As Boolean = False

        Dim IndiceColonna As Integer

        Cn = New SqlClient.SqlConnection(Me.LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            Me.ImageComboBoxGruppiSupporto.Clear()
            CType(Me.ImageComboBoxGruppiSupporto, Control).Enabled = True

            Sql = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"

            If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                Select Case Me.TipoSelezioneControllo_internal
                    Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                        Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal
                    Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                        Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal
                    Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                        Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal
                End Select

                Sql = Sql & "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                Sql = Sql & "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                Sql = Sql & "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                Sql = Sql & "         SIDTipoGruppoSupporto1,"
                Sql = Sql & "         SIDTipoGruppoSupporto2,"
                Sql = Sql & "         SIDGruppoSupporto)"

            Else

                Sql = Sql & "   cast(1 as bit)"

            End If

            Sql = Sql & " from GruppiSupporto"

            Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"

            ' Both parent ids filter the rows, so a group appears only under its exact first- and
            ' second-level pair.
            Sql = Sql & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1DaSelezionare.ToString & "'"

            Sql = Sql & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2DaSelezionare.ToString & "'"

            Sql = Sql & "   and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"

            SwErrore = False

            Cmd = New SqlClient.SqlCommand(Sql, Cn)

            Try
                Dr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then

                With Dr

                    If .HasRows = True Then

                        .Read()

                        IndiceColonna = 0

                        GSSID = .GetGuid(IndiceColonna)
                        IndiceColonna += 1
                        GSSDescrizione = .GetString(IndiceColonna).Trim
                        IndiceColonna += 1
                        GSSNote = .GetString(IndiceColonna).Trim
                        IndiceColonna += 1

                        '  se il sistema di supporto corrente è stato precedentemente selezionato per il tipo problema selezionato allora lo visualizzo!
                        If .GetBoolean(IndiceColonna) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = True And Me.SIDGruppoSupportoPredefinitoSuOggetto_internal = GSSID) Then

                            SwAggiunto = True

                            ' The Tag holds the two parent ids passed in plus this group id, with
                            ' the group's description and notes in the third slots.
                            Dim OggettoGruppoSupporto As OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                                            SIDTipoGruppoSupporto2DaSelezionare, _
                                                                                                            GSSID, _
                                                                                                            "", _
                                                                                                            "", _
                                                                                                            GSSDescrizione, _
                                                                                                            "", _
                                                                                                            "", _
                                                                                                            GSSNote)

                            ItemImageComboBox = New ImageControls.ImageControlItem()
                            ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                            ItemImageComboBox.Text = GSSDescrizione
                            ItemImageComboBox.Tag = OggettoGruppoSupporto

                            Me.ImageComboBoxGruppiSupporto.AddItem(ItemImageComboBox)

                            ' Example: target G with rows [GUID_SISTEMA group, A, G], all
                            ' authorised, puts G at position 2, and G is selected at the end.
                            If GSSID = SIDGruppoSupportoDaSelezionare Then
                                IndiceSelezionato = NextItem
                            End If

                            NextItem += 1

                        Else

                            If Me.SwMostraElementiNonAutorizzati_inherited = True AndAlso _
                               (Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or (Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And GSSID = SIDGruppoSupportoDaSelezionare)) Then

                                SwAggiunto = True

                                Dim OggettoGruppoSupporto As OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                                                SIDTipoGruppoSupporto2DaSelezionare, _
                                                                                                                GSSID, _
                                                                                                                "", _
                                                                                                                "", _
                                                                                                                GSSDescrizione, _
                                                                                                                "", _
                                                                                                                "", _
                                                                                                                GSSNote)

                                ItemImageComboBox = New ImageControls.ImageControlItem()
                                ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                ItemImageComboBox.Text = GSSDescrizione & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                ItemImageComboBox.Tag = OggettoGruppoSupporto

                                Me.ImageComboBoxGruppiSupporto.AddItem(ItemImageComboBox)

                                If GSSID = SIDGruppoSupportoDaSelezionare Then
                                    IndiceSelezionato = NextItem
                                End If

                                NextItem += 1

                            End If

                        End If

                    End If

                    .Close() 'chiudo il DataReader

                End With

                Sql = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"

                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                    Select Case Me.TipoSelezioneControllo_internal
                        Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                            Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal
                        Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                            Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal
                        Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                            Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal
                    End Select

                    Sql = Sql & "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                    Sql = Sql & "         SIDTipoGruppoSupporto1,"
                    Sql = Sql & "         SIDTipoGruppoSupporto2,"
                    Sql = Sql & "         SIDGruppoSupporto)"

                Else

                    Sql = Sql & "   cast(1 as bit)"

                End If

                Sql = Sql & " from GruppiSupporto"

                Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"

                Sql = Sql & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1DaSelezionare.ToString & "'"

                Sql = Sql & "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2DaSelezionare.ToString & "'"

                Sql = Sql & "   and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"

                Sql = Sql & "  order by DescrizioneGruppoSupporto"


                SwErrore = False

                Cmd = New SqlClient.SqlCommand(Sql, Cn)

                Try
                    Dr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With Dr

                        If .HasRows = True Then

                            While .Read = True

                                IndiceColonna = 0

                                GSSID = .GetGuid(IndiceColonna)
                                IndiceColonna += 1
                                GSSDescrizione = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1
                                GSSNote = .GetString(IndiceColonna).Trim
                                IndiceColonna += 1

                                '  se il sistema di supporto corrente è stato precedentemente selezionato per il tipo problema selezionato allora lo visualizzo!
                                If .GetBoolean(IndiceColonna) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = True And Me.SIDGruppoSupportoPredefinitoSuOggetto_internal = GSSID) Then

                                    SwAggiunto = True

                                    Dim OggettoGruppoSupporto As OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                                                    SIDTipoGruppoSupporto2DaSelezionare, _
                                                                                                                    GSSID, _
                                                                                                                    "", _
                                                                                                                    "", _
                                                                                                                    GSSDescrizione, _
                                                                                                                    "", _
                                                                                                                    "", _
                                                                                                                    GSSNote)

                                    ItemImageComboBox = New ImageControls.ImageControlItem()
                                    ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                                    ItemImageComboBox.Text = GSSDescrizione
                                    ItemImageComboBox.Tag = OggettoGruppoSupporto

                                    Me.ImageComboBoxGruppiSupporto.AddItem(ItemImageComboBox)

                                    If GSSID = SIDGruppoSupportoDaSelezionare Then
                                        IndiceSelezionato = NextItem
                                    End If

                                    NextItem += 1

                                Else

                                    ' With only-necessary on, the group the ticket already has
                                    ' stays visible under the forbidden icon even when the mode
                                    ' does not authorise it, and nothing in this loader prevents
                                    ' selecting it.
                                    If Me.SwMostraElementiNonAutorizzati_inherited = True AndAlso _
                                       (Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or (Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And GSSID = SIDGruppoSupportoDaSelezionare)) Then

                                        SwAggiunto = True

                                        Dim OggettoGruppoSupporto As OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                                                        SIDTipoGruppoSupporto2DaSelezionare, _
                                                                                                                        GSSID, _
                                                                                                                        "", _
                                                                                                                        "", _
                                                                                                                        GSSDescrizione, _
                                                                                                                        "", _
                                                                                                                        "", _
                                                                                                                        GSSNote)

                                        ItemImageComboBox = New ImageControls.ImageControlItem()
                                        ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                        ItemImageComboBox.Text = GSSDescrizione & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                        ItemImageComboBox.Tag = OggettoGruppoSupporto

                                        Me.ImageComboBoxGruppiSupporto.AddItem(ItemImageComboBox)

                                        If GSSID = SIDGruppoSupportoDaSelezionare Then
                                            IndiceSelezionato = NextItem
                                        End If

                                        NextItem += 1

                                    End If

                                End If

                            End While

                        End If

                        .Close()

                    End With

                Else

                    ItemImageComboBox = New ImageControls.ImageControlItem()
                    ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.ImageListDinamica.Images.IndexOfKey(Me.Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO))
                    ItemImageComboBox.Text = My.Resources.ACCESSO_NEGATO

                    Me.ImageComboBoxGruppiSupporto.AddItem(ItemImageComboBox)

                    Me.ImageComboBoxGruppiSupporto.SelectedIndex = 0

                End If

            Else

                ItemImageComboBox = New ImageControls.ImageControlItem()
                ItemImageComboBox.Image = Me.Icone_inherited.ImageListDinamica.Images(Me.Icone_inherited.ImageListDinamica.Images.IndexOfKey(Me.Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO))
                ItemImageComboBox.Text = My.Resources.ACCESSO_NEGATO

                Me.ImageComboBoxGruppiSupporto.AddItem(ItemImageComboBox)

                Me.ImageComboBoxGruppiSupporto.SelectedIndex = 0

            End If

            Cn.Close() 'chiudo la connessione al server

        End If

        If SwErrore = True Then

            If Me.SwMostraMessaggiErrore_inherited = True Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        Else

            ' Every loader runs inside a CaricaControlli_Livello method, whose loading flag keeps
            ' the SelectedIndexChanged handlers from acting on these selections. With -1, the
            ' group id reported becomes GUID_NULLO through the property's Catch.
            If SwAggiunto = True Then

                If IndiceSelezionato > -1 Then
                    Me.ImageComboBoxGruppiSupporto.SelectedIndex = IndiceSelezionato
                Else
                    If Me.SwConsentiComboBoxVuoti_inherited = True Then
                        Me.ImageComboBoxGruppiSupporto.SelectedIndex = -1
                    Else
                        Me.ImageComboBoxGruppiSupporto.SelectedIndex = 0
                    End If
                End If

            Else

                ' The group warning is the last in the cascade; a first- or second-level warning
                ' already shown suppresses it through the shared flag.
                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                    If Me.SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then

                        Me.SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True

                        If Me.SwMostraMessaggiErrore_inherited = True Then
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_gruppi_di_supporto_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Loads the ticket's problem types, starting ids and linked object. Three selects with the
    ''' same columns are tried in order: StoricoChiamate, VWListOfTicketsAssignedToMyGroups, then
    ''' VWListOfTicketsAssignedToMe. The next one is tried only when ExecuteReader throws; a select
    ''' that runs but returns no row does not move on and leaves all fields unchanged. After a
    ''' reader is obtained, the object-default authorisations and default ids are read for the
    ''' problem types now held. The error of the last failed select is shown when messages are
    ''' enabled.
    ''' </summary>
    Private Sub CaricaDatiChiamata()

        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Sql As String = ""
        Dim SQLcc As String = ""
        Dim SQLlayer As String = ""
        Dim NextItem As Integer

        Cn = New SqlClient.SqlConnection(Me.LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try


        If SwErrore = False Then

            ' All three selects keep this column order, because the row is read by position below.
            Sql = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            Sql = Sql & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
            Sql = Sql & "   TipoOggetto, SIDOggetto"
            Sql = Sql & " from StoricoChiamate"
            Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
            Sql = Sql & "   and SIDTipoChiamata = '" & Me.SIDTipoChiamata_inherited.ToString & "'"
            Sql = Sql & "   and AnnoRiferimento = " & Me.AnnoRiferimento_inherited.ToString
            Sql = Sql & "   and NumeroChiamata = " & Me.NumeroChiamata_inherited.ToString


            SQLcc = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            SQLcc = SQLcc & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
            SQLcc = SQLcc & "   TipoOggetto, SIDOggetto"
            SQLcc = SQLcc & " from VWListOfTicketsAssignedToMyGroups"
            SQLcc = SQLcc & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
            SQLcc = SQLcc & "   and SIDTipoChiamata = '" & Me.SIDTipoChiamata_inherited.ToString & "'"
            SQLcc = SQLcc & "   and AnnoRiferimento = " & Me.AnnoRiferimento_inherited.ToString
            SQLcc = SQLcc & "   and NumeroChiamata = " & Me.NumeroChiamata_inherited.ToString


            SQLlayer = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            SQLlayer = SQLlayer & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
            SQLlayer = SQLlayer & "   TipoOggetto, SIDOggetto"
            SQLlayer = SQLlayer & " from VWListOfTicketsAssignedToMe"
            SQLlayer = SQLlayer & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
            SQLlayer = SQLlayer & "   and SIDTipoChiamata = '" & Me.SIDTipoChiamata_inherited.ToString & "'"
            SQLlayer = SQLlayer & "   and AnnoRiferimento = " & Me.AnnoRiferimento_inherited.ToString
            SQLlayer = SQLlayer & "   and NumeroChiamata = " & Me.NumeroChiamata_inherited.ToString

            SwErrore = False

            Cmd = New SqlClient.SqlCommand(Sql, Cn)

            Try
                Dr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            ' Example: the StoricoChiamate query throws and the VWListOfTicketsAssignedToMyGroups
            ' query succeeds, so its reader is used, SwErrore is False, and the first error is not
            ' shown.
            If SwErrore Then

                SwErrore = False

                Cmd = New SqlClient.SqlCommand(SQLcc, Cn)

                Try
                    Dr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore Then

                    SwErrore = False

                    Cmd = New SqlClient.SqlCommand(SQLlayer, Cn)

                    Try
                        Dr = Cmd.ExecuteReader()
                    Catch ex As Exception
                        SwErrore = True
                        MessaggioErrore = ex.Message
                    End Try

                End If

            End If

            If SwErrore = False Then

                ' Finally closes the reader and the connection even when HasRows is False or a Get
                ' call throws; having no Catch, such an exception still leaves the method.
                Try
                With Dr

                    If .HasRows = True Then

                        .Read()

                        NextItem = 0

                        ' Order: three problem-type ids, three starting ids, the object type read
                        ' as a byte and cast to TipoOggettoChiamata, then the object id. The
                        ' starting ids go into the stored fields, so the Selezionato properties
                        ' report them until Renderizza.
                        Me.SIDTipoProblema1_inherited = .GetGuid(NextItem)
                        NextItem += 1
                        Me.SIDTipoProblema2_inherited = .GetGuid(NextItem)
                        NextItem += 1
                        Me.SIDTipoProblema3_inherited = .GetGuid(NextItem)
                        NextItem += 1
                        Me.SIDTipoGruppoSupporto1SelezionatoIniziale_internal = .GetGuid(NextItem)
                        NextItem += 1
                        Me.SIDTipoGruppoSupporto2SelezionatoIniziale_internal = .GetGuid(NextItem)
                        NextItem += 1
                        Me.SIDGruppoSupportoSelezionatoIniziale_internal = .GetGuid(NextItem)
                        NextItem += 1
                        Me.TipoOggetto_internal = CType(.GetByte(NextItem), TipoOggettoChiamata)
                        NextItem += 1

                        ' SqlDataReader.GetGuid throws on a database NULL, so a ticket without a
                        ' linked object gets GUID_NULLO here instead of failing the load.
                        Try
                            Me.SIDOggetto_internal = .GetGuid(NextItem)
                        Catch ex As Exception
                            Me.SIDOggetto_internal = GUID_NULLO
                        End Try

                    End If

                End With
                Finally
                    Dr.Close()
                    Cn.Close()
                End Try


                ' Runs after the connection is closed, using the problem types just read; when the
                ' reader had no row, the values held before are used.
                Call Me.ModuliComuni_inherited.LeggiAutorizzazioniGruppoSupportoTipoProblema350(NomeServer_inherited, _
                                                                                   NomeDatabase_inherited, _
                                                                                   ConnectionTimeOut_inherited, _
                                                                                   SIDOrganizzazione_inherited, _
                                                                                   SIDTipoProblema1_inherited, _
                                                                                   SIDTipoProblema2_inherited, _
                                                                                   SIDTipoProblema3_inherited, _
                                                                                   SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal, _
                                                                                   SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal, _
                                                                                   SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal)

                ' Fills the per-level default ids from the object just read; the loaders and
                ' checks compare them with row ids.
                Me.ModuliComuni_inherited.LeggiValoriGruppiSupportoPredefinitiPerOggetto350(NomeServer_inherited, _
                                                                                    NomeDatabase_inherited, _
                                                                                    ConnectionTimeOut_inherited, _
                                                                                    SIDOrganizzazione_inherited, _
                                                                                    TipoOggetto_internal, _
                                                                                    SIDOggetto_internal, _
                                                                                    SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal, _
                                                                                    SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal, _
                                                                                    SIDGruppoSupportoPredefinitoSuOggetto_internal)


            Else

                ' All three selects failed, so no reader is open and only the connection is
                ' closed; the last error is shown below.
                Cn.Close()

            End If

        End If

        If SwErrore = True Then
            If Me.SwMostraMessaggiErrore_inherited = True Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads the same columns from StoricoChiamate alone, with no fallback select and no error
    ''' message, then reads the authorisations and object defaults as CaricaDatiChiamata does.
    ''' </summary>
    Private Sub OLD_CaricaDatiChiamata()

        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Sql As String = ""
        Dim NextItem As Integer

        Cn = New SqlClient.SqlConnection(Me.LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            Sql = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            Sql = Sql & "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
            Sql = Sql & "   TipoOggetto, SIDOggetto"
            Sql = Sql & " from StoricoChiamate"
            Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
            Sql = Sql & "   and SIDTipoChiamata = '" & Me.SIDTipoChiamata_inherited.ToString & "'"
            Sql = Sql & "   and AnnoRiferimento = " & Me.AnnoRiferimento_inherited.ToString
            Sql = Sql & "   and NumeroChiamata = " & Me.NumeroChiamata_inherited.ToString

            SwErrore = False

            Cmd = New SqlClient.SqlCommand(Sql, Cn)

            Try
                Dr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then

                With Dr

                    If .HasRows = True Then

                        .Read()

                        NextItem = 0

                        Me.SIDTipoProblema1_inherited = .GetGuid(NextItem)
                        NextItem += 1
                        Me.SIDTipoProblema2_inherited = .GetGuid(NextItem)
                        NextItem += 1
                        Me.SIDTipoProblema3_inherited = .GetGuid(NextItem)
                        NextItem += 1
                        Me.SIDTipoGruppoSupporto1SelezionatoIniziale_internal = .GetGuid(NextItem)
                        NextItem += 1
                        Me.SIDTipoGruppoSupporto2SelezionatoIniziale_internal = .GetGuid(NextItem)
                        NextItem += 1
                        Me.SIDGruppoSupportoSelezionatoIniziale_internal = .GetGuid(NextItem)
                        NextItem += 1
                        Me.TipoOggetto_internal = CType(.GetByte(NextItem), TipoOggettoChiamata)
                        NextItem += 1

                        Try
                            Me.SIDOggetto_internal = .GetGuid(NextItem)
                        Catch ex As Exception
                            Me.SIDOggetto_internal = GUID_NULLO
                        End Try

                    End If

                    .Close()

                End With


                Call Me.ModuliComuni_inherited.LeggiAutorizzazioniGruppoSupportoTipoProblema350(NomeServer_inherited, _
                                                                                   NomeDatabase_inherited, _
                                                                                   ConnectionTimeOut_inherited, _
                                                                                   SIDOrganizzazione_inherited, _
                                                                                   SIDTipoProblema1_inherited, _
                                                                                   SIDTipoProblema2_inherited, _
                                                                                   SIDTipoProblema3_inherited, _
                                                                                   SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal, _
                                                                                   SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal, _
                                                                                   SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal)

                Call Me.ModuliComuni_inherited.LeggiValoriGruppiSupportoPredefinitiPerOggetto350(NomeServer_inherited, _
                                                                                    NomeDatabase_inherited, _
                                                                                    ConnectionTimeOut_inherited, _
                                                                                    SIDOrganizzazione_inherited, _
                                                                                    TipoOggetto_internal, _
                                                                                    SIDOggetto_internal, _
                                                                                    SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal, _
                                                                                    SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal, _
                                                                                    SIDGruppoSupportoPredefinitoSuOggetto_internal)


            End If

            Cn.Close()

        End If

    End Sub

    ''' <summary>
    ''' Called after every fill and by the group handler; it runs the three per-level
    ''' VisualizzaValori methods in level order.
    ''' </summary>
    Friend Overrides Sub ControllaValorizzazioneControllo()

        Me.VisualizzaValoriTipoGruppoSupporto1()
        Me.VisualizzaValoriTipoGruppoSupporto2()
        Me.VisualizzaValoriGruppoSupporto()

    End Sub

    ''' <summary>
    ''' Applies the configuration given to InizializzaControllo. ENABLED enables each list only
    ''' while it has a selection; READ_ONLY and DISABLED disable all three, overriding the Enabled =
    ''' True set by the loaders. Example: ENABLED with a first-level selection and an empty second
    ''' list leaves the first list enabled and the second list and group list disabled.
    ''' </summary>
    Friend Overrides Sub ControllaVisualizzazioneControllo()

        Select Case Me.TipoConfigurazioneControlloCorrente_inherited
            Case TipoConfigurazioneControllo.ENABLED

                If Me.ImageComboBoxTipiGruppoSupporto1.SelectedItem IsNot Nothing Then
                    CType(Me.ImageComboBoxTipiGruppoSupporto1, Control).Enabled = True
                Else
                    CType(ImageComboBoxTipiGruppoSupporto1, Control).Enabled = False
                End If

                If Me.ImageComboBoxTipiGruppoSupporto2.SelectedItem IsNot Nothing Then
                    CType(Me.ImageComboBoxTipiGruppoSupporto2, Control).Enabled = True
                Else
                    CType(ImageComboBoxTipiGruppoSupporto2, Control).Enabled = False
                End If

                If Me.ImageComboBoxGruppiSupporto.SelectedItem IsNot Nothing Then
                    CType(Me.ImageComboBoxGruppiSupporto, Control).Enabled = True
                Else
                    CType(ImageComboBoxGruppiSupporto, Control).Enabled = False
                End If

            Case TipoConfigurazioneControllo.READ_ONLY

                CType(Me.ImageComboBoxTipiGruppoSupporto1, Control).Enabled = False
                CType(Me.ImageComboBoxTipiGruppoSupporto2, Control).Enabled = False
                CType(Me.ImageComboBoxGruppiSupporto, Control).Enabled = False

            Case TipoConfigurazioneControllo.DISABLED

                CType(Me.ImageComboBoxTipiGruppoSupporto1, Control).Enabled = False
                CType(Me.ImageComboBoxTipiGruppoSupporto2, Control).Enabled = False
                CType(Me.ImageComboBoxGruppiSupporto, Control).Enabled = False

        End Select

    End Sub

    Private Sub VisualizzaValoriTipoGruppoSupporto1()
    End Sub

    Private Sub VisualizzaValoriTipoGruppoSupporto2()

    End Sub

    Private Sub VisualizzaValoriGruppoSupporto()
    End Sub

    ''' <summary>
    ''' Decides whether the stored first-level id is still authorised for the new problem types,
    ''' using the assignment function plus the assignment object-default override. It scans the
    ''' GUID_SISTEMA row and then the others by description, keeping the first authorised row as the
    ''' fallback and noting whether the stored id is authorised. If it is, the function returns True
    ''' and changes nothing. Otherwise the fallback becomes the starting id, a warning names it, and
    ''' the lower checks run silently. With no authorised row at all, it warns that the problem type
    ''' has no usable first-level types.
    ''' </summary>
    Private Function ControllaSIDTipoGruppoSupporto1AutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean

        Dim SwAutorizzato As Boolean = True

        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim TNGSSId As Guid
        Dim TNGSSDescrizione As String
        Dim SwTrovatoGruppoAutorizzato As Boolean = False
        Dim SwGruppoPrecedentementeSelezionatoAutorizzato As Boolean = False
        Dim SIDTipoGruppoSupporto1AutorizzatoPredefinito As Guid = GUID_NULLO
        Dim TNGSSDescrizioneAutorizzatoPredefinito As String = ""
        Dim NextItem As Integer

        Cn = New SqlClient.SqlConnection(Me.LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            Sql = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1,"

            ' Without a problem type every row is authorised, so the stored id passes whenever it
            ' exists among the organisation's rows. Example: a stored id missing from rows [A, B]
            ' fails, and A becomes the starting id.
            If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"

                Sql = Sql & "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                Sql = Sql & "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                Sql = Sql & "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                Sql = Sql & "         SIDTipoGruppoSupporto1,"
                Sql = Sql & "         '" & GUID_NULLO.ToString & "',"
                Sql = Sql & "         '" & GUID_NULLO.ToString & "')"
            Else
                Sql = Sql & " cast(1 as bit)"
            End If

            Sql = Sql & " from TipiGruppoSupporto1"

            Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"

            Sql = Sql & "   and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"


            SwErrore = False

            Cmd = New SqlClient.SqlCommand(Sql, Cn)

            Try
                Dr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then

                With Dr

                    If .HasRows = True Then

                        .Read()

                        NextItem = 0

                        TNGSSId = .GetGuid(NextItem)
                        NextItem += 1
                        TNGSSDescrizione = .GetString(NextItem).Trim
                        NextItem += 1

                        ' Authorised here by the bit, or by the assignment override for the
                        ' object's default first-level type; the closing and approval flags are
                        ' not consulted.
                        If .GetBoolean(NextItem) = True Or (Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal = True And TNGSSId = Me.SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal) Then

                            If TNGSSId = Me.SIDTipoGruppoSupporto1Selezionato Then SwGruppoPrecedentementeSelezionatoAutorizzato = True

                            ' Only the first authorised row in scan order is kept as the fallback.
                            ' Example: the GUID_SISTEMA row is unauthorised and [Alpha, Beta] are
                            ' both authorised, so Alpha is the fallback and its description goes
                            ' into the warning.
                            If Not SwTrovatoGruppoAutorizzato = True Then
                                SwTrovatoGruppoAutorizzato = True

                                SIDTipoGruppoSupporto1AutorizzatoPredefinito = TNGSSId
                                TNGSSDescrizioneAutorizzatoPredefinito = TNGSSDescrizione
                            End If

                        End If

                    End If

                    .Close()

                End With

                ' The second scan carries on with the same found and matched flags, so the
                ' fallback and the match may come from either query.
                Sql = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1,"

                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                    Sql = Sql & "         SIDTipoGruppoSupporto1,"
                    Sql = Sql & "         '" & GUID_NULLO.ToString & "',"
                    Sql = Sql & "         '" & GUID_NULLO.ToString & "')"
                Else
                    Sql = Sql & " cast(1 as bit)"
                End If

                Sql = Sql & " from TipiGruppoSupporto1"

                Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"

                Sql = Sql & "   and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"

                Sql = Sql & " order by DescrizioneTipoGruppoSupporto1"


                SwErrore = False

                Cmd = New SqlClient.SqlCommand(Sql, Cn)

                Try
                    Dr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With Dr

                        If .HasRows = True Then

                            While .Read = True

                                NextItem = 0

                                TNGSSId = .GetGuid(NextItem)
                                NextItem += 1
                                TNGSSDescrizione = .GetString(NextItem).Trim
                                NextItem += 1

                                If .GetBoolean(NextItem) = True Or (Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal = True And TNGSSId = Me.SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal) Then

                                    If TNGSSId = Me.SIDTipoGruppoSupporto1Selezionato Then SwGruppoPrecedentementeSelezionatoAutorizzato = True

                                    If Not SwTrovatoGruppoAutorizzato = True Then
                                        SwTrovatoGruppoAutorizzato = True

                                        SIDTipoGruppoSupporto1AutorizzatoPredefinito = TNGSSId
                                        TNGSSDescrizioneAutorizzatoPredefinito = TNGSSDescrizione
                                    End If

                                End If

                            End While

                        End If

                        .Close()

                    End With

                Else

                    ' Query errors are shown here regardless of SwMostraMessaggi and
                    ' SwMostraMessaggiErrore_inherited; SwErrore then skips the decision below and
                    ' the function returns True.
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End If

            Else

                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            Cn.Close()

        End If

        ' When the connection could not be opened, no message is shown and this block is skipped,
        ' so SwAutorizzato keeps its initial True.
        If SwErrore = False Then

            ' Example: stored id B with authorised rows [A, C]: B is not among them, so
            ' SwAutorizzato becomes False and A becomes the new starting id. With B authorised,
            ' the function returns True.
            If SwTrovatoGruppoAutorizzato = True Then

                If SwGruppoPrecedentementeSelezionatoAutorizzato = True Then

                    '  niente da fare

                Else

                    SwAutorizzato = False
                    ' SwStoppaMessaggiDiErroreSuccessivi_internal is cleared only by
                    ' ModificaTipoProblemaInChiamataCorrente. After the first warning from any of
                    ' the three checks, later checks of the same change still return False but show
                    ' no message and replace no starting id.
                    If Not Me.SwStoppaMessaggiDiErroreSuccessivi_internal = True Then
                        Me.SwStoppaMessaggiDiErroreSuccessivi_internal = True
                        If SwMostraMessaggi = True Then
                            MsgBox(My.Resources.Il_tipo_di_gruppo_di_supporto_di_primo_livello_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & _
                                   My.Resources.Il_nuovo_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_è & " " & TNGSSDescrizioneAutorizzatoPredefinito, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If
                        ' The lower starting ids are not replaced, so when the lists are rebuilt
                        ' the old second-level and group ids are looked for under the new
                        ' first-level type, and each level falls back to its first item or none if
                        ' they are absent there.
                        Me.SIDTipoGruppoSupporto1SelezionatoIniziale_internal = SIDTipoGruppoSupporto1AutorizzatoPredefinito

                        ' These run with messages off. SwStoppaMessaggiDiErroreSuccessivi_internal
                        ' is already set a few lines above, so no further warning from these
                        ' checks is shown for this problem-type change.
                        Call Me.ControllaSIDTipoGruppoSupporto2AutorizzatoPerNuovoTipoProblema(False)
                        Call Me.ControllaSIDGruppoSupportoAutorizzatoPerNuovoTipoProblema(False)
                    End If

                End If

            Else

                ' No authorised row at all: the stored id is kept, and because the caller stops at
                ' this False, the lower checks do not run for this change.
                SwAutorizzato = False
                If Not Me.SwStoppaMessaggiDiErroreSuccessivi_internal = True Then
                    If SwMostraMessaggi = True Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_primo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    Me.SwStoppaMessaggiDiErroreSuccessivi_internal = True
                End If

            End If

        End If

        Return SwAutorizzato

    End Function

    ''' <summary>
    ''' Same decision for the second-level id, limited to the children of
    ''' SIDTipoGruppoSupporto1Selezionato, which is the stored first-level id and may have just been
    ''' replaced by the first-level check. The parent id in the first column is read and skipped, so
    ''' the description and the bit sit one position further on than in the first-level check.
    ''' </summary>
    Private Function ControllaSIDTipoGruppoSupporto2AutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean


        Dim SwAutorizzato As Boolean = True

        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim TNGSRSId As Guid
        Dim TNGSRSDescrizione As String
        Dim SwTrovatoGruppoAutorizzato As Boolean = False
        Dim SwGruppoPrecedentementeSelezionatoAutorizzato As Boolean = False
        Dim SIDTipoGruppoSupporto2AutorizzatoPredefinito As Guid = GUID_NULLO
        Dim TNGSRSDescrizioneAutorizzatoPredefinito As String = ""
        Dim NextItem As Integer

        Cn = New SqlClient.SqlConnection(Me.LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try


        If SwErrore = False Then

            Sql = "Select SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2,"

            If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then
                Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"

                Sql = Sql & "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                Sql = Sql & "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                Sql = Sql & "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                Sql = Sql & "         SIDTipoGruppoSupporto1,"
                Sql = Sql & "         SIDTipoGruppoSupporto2,"
                Sql = Sql & "         '" & GUID_NULLO.ToString & "')"
            Else
                Sql = Sql & " cast(1 as bit)"
            End If

            Sql = Sql & " from TipiGruppoSupporto2"

            Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"

            Sql = Sql & "   and SIDTipoGruppoSupporto1 = '" & Me.SIDTipoGruppoSupporto1Selezionato.ToString & "'"

            Sql = Sql & "   and SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"


            SwErrore = False

            Cmd = New SqlClient.SqlCommand(Sql, Cn)

            Try
                Dr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try


            If SwErrore = False Then

                With Dr

                    If .HasRows = True Then

                        While .Read = True

                            NextItem = 0
                            .GetGuid(NextItem)
                            NextItem += 1
                            TNGSRSId = .GetGuid(NextItem)
                            NextItem += 1
                            TNGSRSDescrizione = .GetString(NextItem).Trim
                            NextItem += 1

                            ' The override here pairs the assignment flag with the object's
                            ' default second-level type.
                            If .GetBoolean(NextItem) = True Or (Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal = True And TNGSRSId = Me.SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal) Then

                                If TNGSRSId = Me.SIDTipoGruppoSupporto2Selezionato Then SwGruppoPrecedentementeSelezionatoAutorizzato = True

                                If Not SwTrovatoGruppoAutorizzato = True Then
                                    SwTrovatoGruppoAutorizzato = True

                                    SIDTipoGruppoSupporto2AutorizzatoPredefinito = TNGSRSId
                                    TNGSRSDescrizioneAutorizzatoPredefinito = TNGSRSDescrizione
                                End If

                            End If

                        End While

                    End If

                    .Close()

                End With


                Sql = "Select SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2,"

                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                    Sql = Sql & "         SIDTipoGruppoSupporto1,"
                    Sql = Sql & "         SIDTipoGruppoSupporto2,"
                    Sql = Sql & "         '" & GUID_NULLO.ToString & "')"
                Else
                    Sql = Sql & " cast(1 as bit)"
                End If

                Sql = Sql & " from TipiGruppoSupporto2"

                Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"

                Sql = Sql & "   and SIDTipoGruppoSupporto1 = '" & Me.SIDTipoGruppoSupporto1Selezionato.ToString & "'"

                Sql = Sql & "   and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"

                Sql = Sql & " order by DescrizioneTipoGruppoSupporto2"


                SwErrore = False

                Cmd = New SqlClient.SqlCommand(Sql, Cn)

                Try
                    Dr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With Dr

                        If .HasRows = True Then

                            While .Read = True

                                NextItem = 0
                                .GetGuid(NextItem)
                                NextItem += 1
                                TNGSRSId = .GetGuid(NextItem)
                                NextItem += 1
                                TNGSRSDescrizione = .GetString(NextItem).Trim
                                NextItem += 1

                                If .GetBoolean(NextItem) = True Or (Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal = True And TNGSRSId = Me.SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal) Then

                                    If TNGSRSId = Me.SIDTipoGruppoSupporto2Selezionato Then SwGruppoPrecedentementeSelezionatoAutorizzato = True

                                    If Not SwTrovatoGruppoAutorizzato = True Then
                                        SwTrovatoGruppoAutorizzato = True

                                        SIDTipoGruppoSupporto2AutorizzatoPredefinito = TNGSRSId
                                        TNGSRSDescrizioneAutorizzatoPredefinito = TNGSRSDescrizione
                                    End If

                                End If

                            End While

                        End If

                        .Close()

                    End With

                Else

                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End If

            Else

                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            Cn.Close()

        End If

        If SwErrore = False Then

            If SwTrovatoGruppoAutorizzato = True Then

                If SwGruppoPrecedentementeSelezionatoAutorizzato = True Then

                    '  niente da fare

                Else

                    SwAutorizzato = False
                    If Not Me.SwStoppaMessaggiDiErroreSuccessivi_internal = True Then
                        Me.SwStoppaMessaggiDiErroreSuccessivi_internal = True
                        If SwMostraMessaggi = True Then
                            MsgBox(My.Resources.Il_tipo_di_gruppo_di_supporto_di_secondo_livello_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & _
                                   My.Resources.Il_nuovo_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_è & " " & TNGSRSDescrizioneAutorizzatoPredefinito, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If

                        ' Only the second-level starting id changes. The old group id stays the
                        ' starting one and is looked for under the new second-level type when the
                        ' lists are rebuilt.
                        Me.SIDTipoGruppoSupporto2SelezionatoIniziale_internal = SIDTipoGruppoSupporto2AutorizzatoPredefinito

                        ' Although called with True, the flag set above keeps this group check
                        ' silent and leaves the group's starting id unchanged; its result is not
                        ' used.
                        Me.ControllaSIDGruppoSupportoAutorizzatoPerNuovoTipoProblema(True)
                    End If

                End If

            Else

                ' Returning False stops the caller before the group check, and the stored
                ' second-level id stays as it was.
                SwAutorizzato = False
                If Not Me.SwStoppaMessaggiDiErroreSuccessivi_internal = True Then
                    If SwMostraMessaggi = True Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_secondo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    Me.SwStoppaMessaggiDiErroreSuccessivi_internal = True
                End If


            End If

        End If

        Return SwAutorizzato

    End Function

    ''' <summary>
    ''' Same decision for the group id under the stored first- and second-level ids, with all three
    ''' row ids passed to the function. On failure only the group's starting id is swapped, since no
    ''' level lies below it.
    ''' </summary>
    Private Function ControllaSIDGruppoSupportoAutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean

        Dim SwAutorizzato As Boolean = True

        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dr As SqlClient.SqlDataReader = Nothing
        Dim Sql As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim GSSId As Guid
        Dim GSSDescrizione As String
        Dim SwTrovatoGruppoAutorizzato As Boolean = False
        Dim SwGruppoPrecedentementeSelezionatoAutorizzato As Boolean = False
        Dim SIDGruppoSupportoAutorizzatoPredefinito As Guid = GUID_NULLO
        Dim GSSDescrizioneAutorizzatoPredefinito As String = ""

        Dim NextItem As Integer

        Cn = New SqlClient.SqlConnection(Me.LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            Sql = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto,"

            If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then
                Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"

                Sql = Sql & "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                Sql = Sql & "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                Sql = Sql & "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                Sql = Sql & "         SIDTipoGruppoSupporto1,"
                Sql = Sql & "         SIDTipoGruppoSupporto2,"
                Sql = Sql & "         SIDGruppoSupporto)"
            Else
                Sql = Sql & " cast(1 as bit)"
            End If

            Sql = Sql & " from GruppiSupporto"

            Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"

            Sql = Sql & "   and SIDTipoGruppoSupporto1 = '" & Me.SIDTipoGruppoSupporto1Selezionato.ToString & "'"

            Sql = Sql & "   and SIDTipoGruppoSupporto2 = '" & Me.SIDTipoGruppoSupporto2Selezionato.ToString & "'"

            Sql = Sql & "   and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"


            SwErrore = False

            Cmd = New SqlClient.SqlCommand(Sql, Cn)

            Try
                Dr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try


            If SwErrore = False Then

                With Dr

                    If .HasRows = True Then

                        .Read()

                        NextItem = 0

                        GSSId = .GetGuid(NextItem)
                        NextItem += 1
                        GSSDescrizione = .GetString(NextItem).Trim
                        NextItem += 1

                        ' The override here compares the row with the object's default group.
                        If .GetBoolean(NextItem) = True Or (Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal = True And GSSId = Me.SIDGruppoSupportoPredefinitoSuOggetto_internal) Then

                            If GSSId = Me.SIDGruppoSupportoSelezionato Then SwGruppoPrecedentementeSelezionatoAutorizzato = True

                            If Not SwTrovatoGruppoAutorizzato = True Then
                                SwTrovatoGruppoAutorizzato = True

                                SIDGruppoSupportoAutorizzatoPredefinito = GSSId
                                GSSDescrizioneAutorizzatoPredefinito = GSSDescrizione
                            End If

                        End If

                    End If

                    .Close()

                End With

                Sql = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto,"

                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Sql = Sql & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                    Sql = Sql & "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                    Sql = Sql & "         SIDTipoGruppoSupporto1,"
                    Sql = Sql & "         SIDTipoGruppoSupporto2,"
                    Sql = Sql & "         SIDGruppoSupporto)"
                Else
                    Sql = Sql & " cast(1 as bit)"
                End If

                Sql = Sql & " from GruppiSupporto"

                Sql = Sql & " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"

                Sql = Sql & "   and SIDTipoGruppoSupporto1 = '" & Me.SIDTipoGruppoSupporto1Selezionato.ToString & "'"

                Sql = Sql & "   and SIDTipoGruppoSupporto2 = '" & Me.SIDTipoGruppoSupporto2Selezionato.ToString & "'"

                Sql = Sql & "   and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"

                Sql = Sql & " order by DescrizioneGruppoSupporto"


                SwErrore = False

                Cmd = New SqlClient.SqlCommand(Sql, Cn)

                Try
                    Dr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With Dr

                        If .HasRows = True Then

                            While .Read = True

                                NextItem = 0

                                GSSId = .GetGuid(NextItem)
                                NextItem += 1
                                GSSDescrizione = .GetString(NextItem).Trim
                                NextItem += 1

                                If .GetBoolean(NextItem) = True Or (Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal = True And GSSId = Me.SIDGruppoSupportoPredefinitoSuOggetto_internal) Then

                                    If GSSId = Me.SIDGruppoSupportoSelezionato Then SwGruppoPrecedentementeSelezionatoAutorizzato = True

                                    If Not SwTrovatoGruppoAutorizzato = True Then
                                        SwTrovatoGruppoAutorizzato = True

                                        SIDGruppoSupportoAutorizzatoPredefinito = GSSId
                                        GSSDescrizioneAutorizzatoPredefinito = GSSDescrizione
                                    End If

                                End If

                            End While

                        End If

                        .Close()

                    End With

                Else

                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End If

            Else

                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            Cn.Close()

        End If

        If SwErrore = False Then

            ' Example: stored group G under stored types A and B, with authorised groups [H, K]: H
            ' becomes the starting group and the warning names H, provided no earlier level of
            ' this change has already set the flag.
            If SwTrovatoGruppoAutorizzato = True Then

                If SwGruppoPrecedentementeSelezionatoAutorizzato = True Then

                    '  niente da fare

                Else

                    SwAutorizzato = False
                    If Not Me.SwStoppaMessaggiDiErroreSuccessivi_internal = True Then
                        Me.SwStoppaMessaggiDiErroreSuccessivi_internal = True
                        If SwMostraMessaggi = True Then
                            MsgBox(My.Resources.Il_gruppo_di_supporto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & _
                                   My.Resources.Il_nuovo_gruppo_di_supporto_selezionato_è & " " & GSSDescrizioneAutorizzatoPredefinito, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If
                        Me.SIDGruppoSupportoSelezionatoIniziale_internal = SIDGruppoSupportoAutorizzatoPredefinito
                    End If

                End If
            Else

                SwAutorizzato = False
                If Not Me.SwStoppaMessaggiDiErroreSuccessivi_internal = True Then
                    If SwMostraMessaggi = True Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_gruppi_di_supporto_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    Me.SwStoppaMessaggiDiErroreSuccessivi_internal = True
                End If

            End If

        End If

        Return SwAutorizzato

    End Function

    ''' <summary>
    ''' Fills the lists. The first call after a CaricaDati method or
    ''' ModificaTipoProblemaInChiamataCorrente clears the unrendered flag and loads from the stored
    ''' starting ids; later calls reload while keeping the current selections. The flag is cleared
    ''' before loading, so the properties that CaricaControlli_Livello1 reads for the lower levels
    ''' report the freshly filled upper list rather than the stored ids. Example: a stored
    ''' first-level id absent from the rebuilt list leads to the first item being selected and level
    ''' two loading that item's children.
    ''' </summary>
    Public Overloads Sub Renderizza()

        If Me.SwControlloMaiRenderizzato_inherited = True Then

            Me.SwControlloMaiRenderizzato_inherited = False
            Me.CaricaControlli_Livello1(Me.SIDTipoGruppoSupporto1SelezionatoIniziale_internal, Me.SIDTipoGruppoSupporto2SelezionatoIniziale_internal, Me.SIDGruppoSupportoSelezionatoIniziale_internal)

        Else

            ' The arguments are evaluated before CaricaControlli_Livello1 clears and refills the
            ' lists, so the current selections become the targets.
            Me.CaricaControlli_Livello1(Me.SIDTipoGruppoSupporto1Selezionato, Me.SIDTipoGruppoSupporto2Selezionato, Me.SIDGruppoSupportoSelezionato)

        End If


    End Sub

    ''' <summary>
    ''' Puts focus on the first-level list, the first stop in the tab order set on load.
    ''' </summary>
    Public Sub SetFocusIniziale()

        Me.ImageComboBoxTipiGruppoSupporto1.Focus()

    End Sub

    ''' <summary>
    ''' Reports the base flag set by user changes, by CambiaTipoSelezioneGruppoSupporto outside a
    ''' load, and by a problem-type change that rejects a stored id. Nothing in this class sets it
    ''' back to False.
    ''' </summary>
    Public ReadOnly Property SwControlloModificatoMaNonSalvato() As Boolean
        Get
            Return Me.SwControlloModificatoMaNonSalvato_inherited
        End Get
    End Property

#End Region

End Class
