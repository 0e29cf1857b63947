' Shows and edits the properties of one IT-ticket operation in a tabbed user control, with tabs
' for entry points, conditional exits, problem type, object, contract, support group and notes.
' CaricaDati must run first: it keeps the parent control and the chosen values in private fields,
' then fills each child control from them. The later public methods pass link, rename and renumber
' changes to both the incoming-operations list and the outgoing-operations tree, so the two stay
' consistent. Link-removal requests from either child come back out as one event of this control.
Imports LanleRix.Forms.ModuloFunzioni
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware

Public Class ProprietàTicketITControlloScorrevole

    'Dichiarazione delle variabili locali
    Private ControlloPadre_internal As ListaOperazioniControlloContenuto_virtual
    Private DistanzaDalBordoSuperiore_internal As Integer = 0
    Private DistanzaDalBordoSinistro_internal As Integer = 0
    Private AltezzaControlloNellaLista_internal As Integer = 0
    Private LarghezzaControlloNellaLista_internal As Integer = 0

    ''' <summary>
    ''' The three problem-type SIDs are always passed together, both to the problem-type control and
    ''' to the contract control. Each starts at GUID_NULLO until CaricaDati supplies real values.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO
    Private NoteOperazione_internal As String = ""
    Private TipoOggetto_internal As TipoOggettoOperazionePianoOperativo = TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO
    Private SIDOggetto_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' The three contract switches are checked in the order none, object default, specific
    ''' contract. The first True one wins, and if none is True no contract radio button is checked
    ''' by CaricaDati.
    ''' </summary>
    Private SwContrattoNessunContratto_internal As Boolean = False
    Private SwContrattoUsaContrattoPredefinitoOggetto_internal As Boolean = False
    Private SwContrattoSpecificaUnContratto_internal As Boolean = False
    Private SIDContrattoSelezionato_internal As Guid = GUID_NULLO
    Private SIDPrioritàSelezionato_internal As Guid = GUID_NULLO
    Private SIDCoperturaSelezionato_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Only two support-group modes exist. If both switches are False, CaricaDati leaves both
    ''' support-group radio buttons as they were and the group control hidden.
    ''' </summary>
    Private SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto_internal As Boolean = False
    Private SwGruppoSupportoSpecificaUnGruppoSupporto_internal As Boolean = False
    Private SIDTipoGruppoSupporto1Selezionato_internal As Guid = GUID_NULLO
    Private SIDTipoGruppoSupporto2Selezionato_internal As Guid = GUID_NULLO
    Private SIDGruppoSupportoSelezionato_internal As Guid = GUID_NULLO

    Private Icone_internal As New Icone

    Public Event ProprietàTicketITControlloScorrevole_MostraVerticalScrollBar(ByVal AltezzaLista As Integer)
    Public Event ProprietàTicketITControlloScorrevole_NascondiVerticalScrollBar()

    ''' <summary>
    ''' Has the same signature as the matching events of the two child controls, so either child's
    ''' request goes up to the container unchanged.
    ''' </summary>
    Public Event RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1OperazioneFrom As Guid, ByVal SIDTipoSoluzione2OperazioneFrom As Guid, ByVal SIDTipoSoluzione3OperazioneFrom As Guid, ByVal CodiceOperazioneGoTo As Integer)

    ''' <summary>
    ''' Values are copied into fields before any child control is loaded, because the later loading
    ''' steps read the fields rather than the parameters. Calling it again overwrites every stored
    ''' value and reloads the children.
    ''' </summary>
    Public Sub CaricaDati _
    (ByRef ControlloPadre As ListaOperazioniControlloContenuto_virtual, _
     ByVal SIDTipoProblema1 As Guid, _
     ByVal SIDTipoProblema2 As Guid, _
     ByVal SIDTipoProblema3 As Guid, _
     ByVal TipoOggetto As TipoOggettoOperazionePianoOperativo, _
     ByVal SIDOggetto As Guid, _
     ByVal SwContrattoNessunContratto As Boolean, _
     ByVal SwContrattoUsaContrattoPredefinitoOggetto As Boolean, _
     ByVal SwContrattoSpecificaUnContratto As Boolean, _
     ByVal SIDContratto As Guid, _
     ByVal SIDPriorità As Guid, _
     ByVal SIDCopertura As Guid, _
     ByVal SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto As Boolean, _
     ByVal SwGruppoSupportoSpecificaUnGruppoSupporto As Boolean, _
     ByVal SIDTipoGruppoSupporto1 As Guid, _
     ByVal SIDTipoGruppoSupporto2 As Guid, _
     ByVal SIDGruppoSupporto As Guid, _
     ByVal NoteOperazione As String)

        Me.ControlloPadre_internal = ControlloPadre
        Me.SIDTipoProblema1_internal = SIDTipoProblema1
        Me.SIDTipoProblema2_internal = SIDTipoProblema2
        Me.SIDTipoProblema3_internal = SIDTipoProblema3
        Me.TipoOggetto_internal = TipoOggetto
        Me.SIDOggetto_internal = SIDOggetto

        Me.SwContrattoNessunContratto_internal = SwContrattoNessunContratto
        Me.SwContrattoUsaContrattoPredefinitoOggetto_internal = SwContrattoUsaContrattoPredefinitoOggetto
        Me.SwContrattoSpecificaUnContratto_internal = SwContrattoSpecificaUnContratto

        Me.SIDContrattoSelezionato_internal = SIDContratto
        Me.SIDPrioritàSelezionato_internal = SIDPriorità
        Me.SIDCoperturaSelezionato_internal = SIDCopertura

        Me.SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto_internal = SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto
        Me.SwGruppoSupportoSpecificaUnGruppoSupporto_internal = SwGruppoSupportoSpecificaUnGruppoSupporto

        Me.SIDTipoGruppoSupporto1Selezionato_internal = SIDTipoGruppoSupporto1
        Me.SIDTipoGruppoSupporto2Selezionato_internal = SIDTipoGruppoSupporto2
        Me.SIDGruppoSupportoSelezionato_internal = SIDGruppoSupporto

        Me.NoteOperazione_internal = NoteOperazione

        ' Both link controls get the parent before anything else, so the forwarding methods below
        ' have a loaded target.
        ControlloAlberoOperazioniGoTo.CaricaDati(ControlloPadre_internal, My.Resources.Esegui_sempre)
        ControlloListaOperazioniFrom.CaricaDati(ControlloPadre_internal)

        'Carica tipo problema
        Me.ControlloTipoProblema.Visible = True
        ' The problem-type control is editable (ENABLED) and takes its connection data from the
        ' parent. The stored SIDs preselect the current type.
        Me.ControlloTipoProblema.CaricaDatiConTipoChiamata _
        (TipoConfigurazioneControllo.ENABLED, _
         False, False, False, False, _
         ControlloPadre_internal.NomeServer, _
         ControlloPadre_internal.NomeDatabase, _
         ControlloPadre_internal.ConnectionTimeOut, _
         ControlloPadre_internal.SIDOrganizzazione, _
         GUID_NULLO, _
         Me.SIDTipoProblema1_internal, _
         Me.SIDTipoProblema2_internal, _
         Me.SIDTipoProblema3_internal)


        ' Renderizza follows loading, so the control draws only after it has all its data.
        Me.ControlloTipoProblema.Renderizza()

        'Carica oggetto
        Call CaricaOggetto(Me.TipoOggetto_internal, Me.SIDOggetto_internal)

        'Carica contratto
        If (Me.SwContrattoNessunContratto_internal = True) Then
            RadioButtonSceltaContrattoNessunContratto.Checked = True
        ElseIf (Me.SwContrattoUsaContrattoPredefinitoOggetto_internal = True) Then
            RadioButtonSceltaContrattoUsaContrattoPredefinitoOggetto.Checked = True
        ElseIf (Me.SwContrattoSpecificaUnContratto_internal = True) Then
            RadioButtonSceltaContrattoSpecificaUnContratto.Checked = True
            ' The contract picker is shown and loaded only in "specify a contract" mode. In the
            ' other two modes it keeps its designer visibility and is not filled.
            ControlloContratto.Visible = True

            ' The problem-type SIDs are passed along with the selected contract, priority and
            ' coverage, so the contract list is loaded for the same problem type chosen on the
            ' problem tab.
            ControlloContratto.CaricaDatiConTipoProblema _
            (TipoConfigurazioneControllo.ENABLED, _
             False, False, False, False, _
             ControlloPadre_internal.NomeServer, _
             ControlloPadre_internal.NomeDatabase, _
             ControlloPadre_internal.ConnectionTimeOut, _
             ControlloPadre_internal.SIDOrganizzazione, _
             Me.SIDTipoProblema1_internal, _
             Me.SIDTipoProblema2_internal, _
             Me.SIDTipoProblema3_internal, _
             GUID_NULLO, _
             Me.SIDContrattoSelezionato_internal, _
             Me.SIDPrioritàSelezionato_internal, _
             Me.SIDCoperturaSelezionato_internal)
            ControlloContratto.Renderizza()

        End If

        'Carica gruppo supporto
        If (Me.SwGruppoSupportoUsaGruppoSupportoPredefinitoOggetto_internal = True) Then
            RadioButtonSceltaGruppoSupportoUsaGruppoSupportoPredefinitoOggetto.Checked = True
        ElseIf (Me.SwGruppoSupportoSpecificaUnGruppoSupporto_internal = True) Then
            RadioButtonSceltaGruppoSupportoSpecificaUnGruppoSupporto.Checked = True
            ' The support-group control is loaded only in "specify a group" mode.
            ControlloGruppoSupporto.Visible = True

            ' Unlike the problem-type and contract controls, this one is loaded READ_ONLY.
            ControlloGruppoSupporto.CaricaDati _
            (TipoConfigurazioneControllo.READ_ONLY, True, False, _
             ControlloPadre_internal.NomeServer, _
             ControlloPadre_internal.NomeDatabase, _
             ControlloPadre_internal.ConnectionTimeOut, _
             ControlloPadre_internal.SIDOrganizzazione, _
             Me.SIDTipoGruppoSupporto1Selezionato_internal, _
             Me.SIDTipoGruppoSupporto2Selezionato_internal, _
             Me.SIDGruppoSupportoSelezionato_internal)

        End If

        'Carica note operazione
        TextBoxNoteOperazione.Text = Me.NoteOperazione_internal


    End Sub

    ''' <summary>
    ''' The outgoing link goes only to the GoTo tree; the From list is not updated here.
    ''' </summary>
    Public Sub AggiungiOperazioneGoTo(ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal CodiceOperazioneGoTo As Integer, ByVal TitoloOperazioneGoTo As String)

        ControlloAlberoOperazioniGoTo.AggiungiOperazioneGoTo(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo, TitoloOperazioneGoTo)

    End Sub

    ''' <summary>
    ''' The incoming link goes only to the From list, the counterpart of AggiungiOperazioneGoTo.
    ''' </summary>
    Public Sub AggiungiOperazioneFrom(ByVal CodiceOperazioneFrom As Integer, ByVal TitoloOperazioneFrom As String, ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid)

        ControlloListaOperazioniFrom.AggiungiOperazioneFrom(CodiceOperazioneFrom, TitoloOperazioneFrom, SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3)

    End Sub

    ''' <summary>
    ''' Only the From list loses the link. The GoTo tree is updated separately through
    ''' RimuoviCollegamentoOperazioneGoToSenzaRenumber.
    ''' </summary>
    Public Sub RimuoviCollegamentoOperazioneFrom(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1OperazioneFrom As Guid, ByVal SIDTipoSoluzione2OperazioneFrom As Guid, ByVal SIDTipoSoluzione3OperazioneFrom As Guid)

        ControlloListaOperazioniFrom.RimuoviCollegamentoOperazioneFrom(CodiceOperazioneFrom, SIDTipoSoluzione1OperazioneFrom, SIDTipoSoluzione2OperazioneFrom, SIDTipoSoluzione3OperazioneFrom)

    End Sub

    ''' <summary>
    ''' The tree removes the link without renumbering the other operations, unlike
    ''' RimuoviCollegamentiOperazioneEliminataConRenumber.
    ''' </summary>
    Public Sub RimuoviCollegamentoOperazioneGoToSenzaRenumber(ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, ByVal CodiceOperazioneGoTo As Integer)

        ControlloAlberoOperazioniGoTo.RimuoviCollegamentoOperazioneGoToSenzaRenumber(SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3, CodiceOperazioneGoTo)

    End Sub

    ''' <summary>
    ''' The new title goes to both children, so the same operation code shows the same title in the
    ''' From list and in the GoTo tree.
    ''' </summary>
    Public Sub EseguiRinominaOperazioneNeiControlliFromEGoTo(ByVal CodiceOperazione As Integer, ByVal NuovoTitoloOperazione As String)

        ControlloListaOperazioniFrom.EseguiRinominaOperazione(CodiceOperazione, NuovoTitoloOperazione)
        ControlloAlberoOperazioniGoTo.EseguiRinominaOperazione(CodiceOperazione, NuovoTitoloOperazione)

    End Sub

    ''' <summary>
    ''' Both children drop links to the deleted operation and renumber the rest, the From list first
    ''' and then the GoTo tree. Calling only one would leave the two with different codes.
    ''' </summary>
    Public Sub RimuoviCollegamentiOperazioneEliminataConRenumber(ByVal CodiceOperazioneEliminata As Integer)

        ControlloListaOperazioniFrom.RimuoviCollegamentiOperazioneEliminataConRenumber(CodiceOperazioneEliminata)
        ControlloAlberoOperazioniGoTo.RimuoviCollegamentiOperazioneEliminataConRenumber(CodiceOperazioneEliminata)

    End Sub

    ''' <summary>
    ''' Both children change the code, so links keep pointing to the same operation after it is
    ''' renumbered.
    ''' </summary>
    Public Sub ModificaCodiceOperazione(ByVal CodiceOperazione As Integer, ByVal NuovoCodiceOperazione As Integer)

        ControlloListaOperazioniFrom.ModificaCodiceOperazione(CodiceOperazione, NuovoCodiceOperazione)
        ControlloAlberoOperazioniGoTo.ModificaCodiceOperazione(CodiceOperazione, NuovoCodiceOperazione)

    End Sub

    ''' <summary>
    ''' Checks the matching radio button and fills the selected-object panel. The default/none type
    ''' hides the panel. Each of the three object types checks "specific", sets the type caption
    ''' from resources, then sets icon and description. For example, POSTAZIONE takes its icon from
    ''' IconaTipoPostazione and its text from LeggiDescrizionePostazione, both read for SIDOggetto
    ''' in the parent's organization. A type outside the four cases leaves every control as it was.
    ''' </summary>
    Public Sub CaricaOggetto(ByVal TipoOggetto As TipoOggettoOperazionePianoOperativo, ByVal SIDOggetto As Guid)

        ' A new helper is made on each call with the parent's connection timeout, so
        ' ControlloPadre_internal must already be set.
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ControlloPadre_internal.ConnectionTimeOut)

        Select Case TipoOggetto

            Case TipoOggettoOperazionePianoOperativo.OGGETTO_PREDEFINITO_O_NESSUN_OGGETTO

                RadioButtonSceltaOggettoPredefinito.Checked = True
                PanelOggettoSelezionato.Visible = False

            Case TipoOggettoOperazionePianoOperativo.SERVIZIO_ENTERPRISE

                RadioButtonSceltaOggettoSpecifico.Checked = True
                LabelTipoOggettoSelezionato.Text = My.Resources.Servizio_enterprise
                ' Enterprise services have no per-object icon lookup. The image is reused from the
                ' form's PictureBoxTipoIconaServizioEnterprise.
                PictureBoxIconaOggettoSelezionato.Image = PictureBoxTipoIconaServizioEnterprise.Image
                LabelDescrizioneOggettoSelezionato.Text = ModuliComuni.LeggiDescrizioneServizioEnterprise(ControlloPadre_internal.NomeServer, ControlloPadre_internal.NomeDatabase, ControlloPadre_internal.SIDOrganizzazione, SIDOggetto)
                PanelOggettoSelezionato.Visible = True

            Case TipoOggettoOperazionePianoOperativo.POSTAZIONE

                RadioButtonSceltaOggettoSpecifico.Checked = True
                LabelTipoOggettoSelezionato.Text = My.Resources.Postazione
                'Carica icona
                PictureBoxIconaOggettoSelezionato.Image = ModuliComuni.IconaTipoPostazione(ControlloPadre_internal.NomeServer, ControlloPadre_internal.NomeDatabase, ControlloPadre_internal.SIDOrganizzazione, SIDOggetto)
                'Carica descrizione
                LabelDescrizioneOggettoSelezionato.Text = ModuliComuni.LeggiDescrizionePostazione(ControlloPadre_internal.NomeServer, ControlloPadre_internal.NomeDatabase, ControlloPadre_internal.SIDOrganizzazione, SIDOggetto)
                PanelOggettoSelezionato.Visible = True

            Case TipoOggettoOperazionePianoOperativo.OGGETTO_HARDWARE

                RadioButtonSceltaOggettoSpecifico.Checked = True
                LabelTipoOggettoSelezionato.Text = My.Resources.Oggetto_hardware
                'Carica icona
                PictureBoxIconaOggettoSelezionato.Image = ModuliComuni.IconaTipoHardware(ControlloPadre_internal.NomeServer, ControlloPadre_internal.NomeDatabase, ControlloPadre_internal.SIDOrganizzazione, SIDOggetto)
                'Carica descrizione
                LabelDescrizioneOggettoSelezionato.Text = ModuliComuni.StringaDescrizioneHardwareEstesa(ControlloPadre_internal.NomeServer, ControlloPadre_internal.NomeDatabase, ControlloPadre_internal.SIDOrganizzazione, SIDOggetto)
                PanelOggettoSelezionato.Visible = True

        End Select


    End Sub

    ''' <summary>
    ''' Translates the tab captions when the control loads. The local TabIndex is always 0, so the
    ''' tab control always gets tab index 0.
    ''' </summary>
    Private Sub ListaOperazioniControlloScorrevole_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Dim TabIndex As Integer = 0

        Call GlobalizzaControlli()

        TabControlTicketIT.TabIndex = TabIndex

    End Sub

    ''' <summary>
    ''' Public so the captions can be set again from resources after a language change. It only
    ''' touches tab page texts, not the child controls.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        TabPagePuntiDiIngresso.Text = My.Resources.Punti_di_ingresso
        TabPageUsciteCondizionali.Text = My.Resources.Uscite_condizionali
        TabPageTipoProblema.Text = My.Resources.Tipo_problema
        TabPageOggetto.Text = My.Resources.Oggetto
        TabPageContratto.Text = My.Resources.Contratto
        TabPageGruppoSupporto.Text = My.Resources.Gruppo_di_supporto
        TabPageNoteOperazione.Text = My.Resources.Note

    End Sub

    Private Sub ControlloListaOperazioniFrom_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloListaOperazioniFrom.Load

    End Sub

    ''' <summary>
    ''' Passes the From list's removal request up unchanged, so the container decides how to update
    ''' both sides.
    ''' </summary>
    Private Sub ControlloListaOperazioniFrom_RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione2OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione3OperazioneFrom As System.Guid, ByVal CodiceOperazioneGoTo As Integer) Handles ControlloListaOperazioniFrom.RichiestaRimozioneCollegamentoOperazioneSenzaRenumber

        RaiseEvent RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(CodiceOperazioneFrom, SIDTipoSoluzione1OperazioneFrom, SIDTipoSoluzione2OperazioneFrom, SIDTipoSoluzione3OperazioneFrom, CodiceOperazioneGoTo)

    End Sub

    Private Sub ControlloAlberoOperazioniGoTo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloAlberoOperazioniGoTo.Load

    End Sub

    ''' <summary>
    ''' Same pass-through for the GoTo tree, with the same event as the From list, so the container
    ''' handles both sources in one handler.
    ''' </summary>
    Private Sub ControlloAlberoOperazioniGoTo_RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(ByVal CodiceOperazioneFrom As Integer, ByVal SIDTipoSoluzione1OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione2OperazioneFrom As System.Guid, ByVal SIDTipoSoluzione3OperazioneFrom As System.Guid, ByVal CodiceOperazioneGoTo As Integer) Handles ControlloAlberoOperazioniGoTo.RichiestaRimozioneCollegamentoOperazioneSenzaRenumber

        RaiseEvent RichiestaRimozioneCollegamentoOperazioneSenzaRenumber(CodiceOperazioneFrom, SIDTipoSoluzione1OperazioneFrom, SIDTipoSoluzione2OperazioneFrom, SIDTipoSoluzione3OperazioneFrom, CodiceOperazioneGoTo)

    End Sub

    Private Sub RadioButtonSceltaOggettoPredefinito_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonSceltaOggettoPredefinito.CheckedChanged

    End Sub


End Class
